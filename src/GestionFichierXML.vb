' Splits or merges bank XML files that hold several documents, and maps the Config.XML settings
' file to classes for XmlSerializer, covering profiles, permissions, company/account lists and
' certificate lists. It also signs and checks that file through a checksum element, validates XML
' against a schema, and wraps XmlDocument for edits addressed by XPath. Imported bytes go through
' FusionXMLWellFormed, which reads the first 1000 characters to decide between merging repeated
' blocks into one document and passing the bytes to DecoupageXML, which writes one file per XML
' declaration. The settings live in the module field ConfigXMLSe: CONFIG_SE.Deserialize replaces
' it, Serialize writes it, and each write ends in GestionFichierXMLAjoutHashingXML, which stores a
' SIGNATURE element. The signing routine and both compare routines must build the same document
' before taking the checksum: SIGNATURE and CLE removed, a TURBOKOCHONNE element appended, and the
' document saved to memory.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.Xml.XPath

Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public Module GestionFichierXML

    ''' <summary>
    ''' Module-wide settings object read by the hash routines, the comma-list helpers and
    ''' DeleteProfil. It starts as the CONFIG_SE singleton. CONFIG_SE.Deserialize then assigns a
    ''' newly deserialized object here, so after a load this is no longer the object that
    ''' getInstance returns.
    ''' </summary>
    Public ConfigXMLSe As CONFIG_SE = CONFIG_SE.getInstance()

    ''' <summary>Méthode qui reformate les fichiers XML malformés </summary>
    ''' <param name="BytesFichier"></param>
    ''' <param name="strPathFichier"></param>
    Public Function FusionXMLWellFormed(ByRef BytesFichier As Byte(), ByVal strPathFichier As String) As Integer
        ' Works out the format from the first 1000 characters and then either merges repeated
        ' blocks into one document appended to strPathFichier or passes the bytes to DecoupageXML.
        ' The tests run in order, so a header that mentions both camt.052 and camt.053 takes the
        ' camt.052 branch. For camt.052 the split still happens but 0 is returned, whatever
        ' DecoupageXML wrote. For the merge formats the result is the number of pieces appended.
        ' BytesFichier is ByRef because the 1206 and 1606 branches may replace it with a rewrapped
        ' copy.
        Dim strFichier As String
        ' Opening tag of each repeated block and closing tag of its container. The split branches
        ' leave both empty and return before these are used.
        Dim strDebutContenuBalise As String = ""
        Dim strFinContenuBalise As String = ""
        Try
            'Je ne regarde que le début du fichier car tout ce qui suit sont des éléments de même nature avec le même nom de balise.
            'prise des 1000 premiers Chars pour récupérer le nom de l'élément pour savoir si camt.053 ou 054. Anciennement je prenais tout le fichier ce qui ralentissait énormément l'importation.
            strFichier = System.Text.Encoding.Default.GetString(BytesFichier, 0, If(BytesFichier.Length > 1000, 1000, BytesFichier.Length))

            ' The search runs on the lowercased prefix, so every marker literal here must be
            ' lowercase. The tags chosen below keep their case, because the first closing-tag
            ' search of the merge passes no compare method.
            If InStr(strFichier.ToLower(), "camt.052") > 0 Then
                DecoupageXML(BytesFichier, strPathFichier)
                Return 0
            ElseIf InStr(strFichier.ToLower(), "camt.053") > 0 Then
                strFinContenuBalise = "</BkToCstmrStmt>"
                strDebutContenuBalise = "<Stmt>"
            ElseIf InStr(strFichier.ToLower(), "camt.054") > 0 Then
                strFinContenuBalise = "</BkToCstmrDbtCdtNtfctn>"
                strDebutContenuBalise = "<Ntfctn>"
            ElseIf InStr(strFichier.ToLower(), "pain.002.001.02") > 0 Then
                Return DecoupageXML(BytesFichier, strPathFichier)
            ElseIf InStr(strFichier.ToLower(), "pain.002.001.03") > 0 Then
                Return DecoupageXML(BytesFichier, strPathFichier)
            ElseIf InStr(strFichier.ToLower(), "xsd.sepamail.eu/1206/") > 0 Then
                ' When the prefix shows a Missive but no Fichier root, the content is wrapped in a
                ' generated Fichier root so that the merge below finds a closing </Fichier>. The
                ' test sees only the first 1000 characters.
                If InStr(strFichier.ToLower(), "<Fichier".ToLower()) = 0 AndAlso InStr(strFichier.ToLower(), "<Missive".ToLower()) > 0 Then
                    BytesFichier = ReformatageFichierMissive1206(BytesFichier)
                End If
                strFinContenuBalise = "</Fichier>"
                strDebutContenuBalise = "<Missive"
            ElseIf InStr(strFichier.ToLower(), "xsd.sepamail.eu/1606/") > 0 Then
                If InStr(strFichier.ToLower(), "<Fichier".ToLower()) = 0 AndAlso InStr(strFichier.ToLower(), "<Missive".ToLower()) > 0 Then
                    BytesFichier = ReformatageFichierMissive1606(BytesFichier)
                End If
                strFinContenuBalise = "</Fichier>"
                strDebutContenuBalise = "<Missive"
            ElseIf InStr(strFichier.ToLower(), "acmt.022") > 0 Then
                Return DecoupageXML(BytesFichier, strPathFichier)
            ElseIf InStr(strFichier.ToLower(), "acmt.02z") > 0 Then
                Return DecoupageXML(BytesFichier, strPathFichier)
            Else
                Return DecoupageXML(BytesFichier, strPathFichier)
            End If

            ' From here the whole array is decoded with the default code page, including bytes
            ' that the rewrapping above may have replaced.
            strFichier = System.Text.Encoding.Default.GetString(BytesFichier)

            ' i counts the pieces written and is the return value. It starts at 1 because the
            ' piece after the loop is always written.
            Dim i As Integer = 1
            Dim intStartPosInstr As Long = 1
            ' Example with two joined camt.053 documents, each made of a declaration, a root,
            ' BkToCstmrStmt, GrpHdr, one Stmt and the closing tags. intFinPos finds the first
            ' </BkToCstmrStmt> and intDebutPos the second <Stmt>. The first piece runs from the
            ' start to just before that closing tag. The second piece, written after the loop,
            ' runs from the second <Stmt> to the end. The first document's closing tags and the
            ' second's declaration and GrpHdr are never written, which leaves one document holding
            ' both Stmt blocks, and 2 is returned.
            Dim intFinPos As Long = InStr(strFichier, strFinContenuBalise)
            ' The next block opener is searched only after the closing tag, so every opener inside
            ' the first document stays in the first piece. If the closing tag is absent, intFinPos
            ' is 0. InStr rejects a start of 0, and the catch path then writes the bytes unchanged
            ' and returns 0.
            Dim intDebutPos As Long = InStr(CInt(intFinPos), strFichier, strDebutContenuBalise, CompareMethod.Text)
            Dim strFichier2 As String
            ' Each pass writes the text from intStartPosInstr up to, but not including, the
            ' current closing tag, then moves the start to the block found. Whatever lies between
            ' a closing tag and the next block opener is dropped.
            Do While intDebutPos > 0
                strFichier2 = Mid(strFichier, CInt(intStartPosInstr), CInt(intFinPos - intStartPosInstr))
                ' WriteAllBytes with append adds to whatever the file already holds, so the target
                ' must be absent or empty before this function runs. GetBytes encodes with the
                ' same default code page the text was decoded with, and adds no byte order mark.
                My.Computer.FileSystem.WriteAllBytes(strPathFichier, System.Text.Encoding.Default.GetBytes(strFichier2), True)
                intStartPosInstr = intDebutPos
                ' The closing tag is searched from one past the new start, and the next opener
                ' from one past that closing tag. This keeps each block paired with the closing
                ' tag that follows it.
                intFinPos = InStr(CInt(intStartPosInstr + 1), strFichier, strFinContenuBalise, CompareMethod.Text)
                intDebutPos = InStr(CInt(intFinPos + 1), strFichier, strDebutContenuBalise, CompareMethod.Text)
                i += 1
            Loop

            ' The remainder runs from the last block start to the end and carries the last closing
            ' tag and anything after it. With a single document the loop never runs,
            ' intStartPosInstr stays 1, the whole text is appended and 1 is returned.
            My.Computer.FileSystem.WriteAllBytes(strPathFichier, System.Text.Encoding.Default.GetBytes(Right(strFichier, CInt(strFichier.Length + 1 - intStartPosInstr))), True)

            Return i
        Catch ex As Exception
            ' On any failure the target is overwritten with the bytes as they stand, which for the
            ' 1206 and 1606 branches may already be the rewrapped form, so later steps still find
            ' a file.
            GestionLogs.Ecrit_Log_Exception("Erreur pendant la fusion des blocs XML : " & ex.Message)
            File.WriteAllBytes(strPathFichier, BytesFichier)
            Return 0
        End Try
    End Function

    ''' <summary>Découpage des fichiers XML pour traiter les fichier XML avec plusieurs éléments XML en tête</summary>
    ''' <param name="BytesFichier"></param>
    ''' <param name="strPathFichier"></param>
    Public Function DecoupageXML(ByRef BytesFichier As Byte(), ByVal strPathFichier As String) As Integer
        ' Splits the text at each XML declaration and writes every piece as its own file. The
        ' first piece overwrites strPathFichier and the next ones go beside it with _1, _2 and so
        ' on before the extension. Returns the number of files written: 1 when there is at most
        ' one declaration, 0 after a failure. Example: "<?xml v?><A/><?xml v?><B/>" splits into an
        ' empty leading entry, " v?><A/>" and " v?><B/>". The empty entry is skipped, the other
        ' two are written with "<?xml" put back, and 2 is returned.
        Try
            Dim strFichier As String = System.Text.Encoding.Default.GetString(BytesFichier, 0, BytesFichier.Length)
            Dim i As Integer = 0
            'Création d'un tableau de fichiers XML
            Dim filesNull() As String = Nothing
            ' Split with CompareMethod.Text also matches "<?XML", but the marker written back is
            ' always lowercase. Any text before the first declaration, such as byte order mark
            ' bytes decoded as characters, forms a non-empty first entry and is written as a piece
            ' of its own.
            filesNull = Split(strFichier, "<?xml", , CompareMethod.Text)
            ' Split returns one more entry than there are markers, so this is the number of
            ' declarations found.
            Dim intNbrFichiers As Integer = filesNull.Length - 1
            'Si il n'y a qu'une seule balise alors on permet de continuer le processus en sauvegardant le fichier
            If intNbrFichiers <= 1 Then
                ' With zero or one declaration the original bytes are written as they are, without
                ' decoding and re-encoding.
                File.WriteAllBytes(strPathFichier, BytesFichier)
                strFichier = Nothing
                Return 1
            End If
            'On parcours tout le tableau et on enregistre chaque balise dans autant de nouveaux fichiers
            For Each strContenant As String In filesNull
                ' Empty entries come from a declaration at the very start or from two declarations
                ' back to back. They are skipped and do not advance the file counter.
                If strContenant.Length > 0 Then
                    If i = 0 Then
                        ' Split removed the "<?xml" marker, so it is put back. WriteAllBytes
                        ' overwrites, in the default code page the text was decoded with.
                        File.WriteAllBytes(strPathFichier, System.Text.Encoding.Default.GetBytes("<?xml" & strContenant))
                    Else
                        ' For a target such as C:\in\f.xml, the second piece goes to
                        ' C:\in\f_1.xml, the third to C:\in\f_2.xml, and so on.
                        File.WriteAllBytes(Path.Combine(Path.GetDirectoryName(strPathFichier), Path.GetFileNameWithoutExtension(strPathFichier) & "_" & i & Path.GetExtension(strPathFichier)), System.Text.Encoding.Default.GetBytes("<?xml" & strContenant))
                    End If
                    i += 1
                End If
            Next
            Return i
        Catch ex As Exception
            GestionLogs.Ecrit_Log_Exception("Erreur pendant la fusion des blocs XML : " & ex.Message)
            File.WriteAllBytes(strPathFichier, BytesFichier)
            Return 0
        End Try
    End Function

    ''' <summary> Découpage des gros fichiers XML pour traiter les fichier XML avec plusieurs éléments XML en tête</summary>
    ''' <param name="strPathFichier">fichier a decouper</param>
    Public Function DecoupageXMLBigFile(ByVal strPathFichier As String) As Integer
        ' Splits a large file at XML declarations without loading it whole. It reads
        ' 1,000,000-byte chunks and decodes each as UTF-8. A first pass counts declarations and
        ' stops as soon as a second one is seen; with exactly one, the file is left alone and 1 is
        ' returned. Otherwise a second pass appends the text from each declaration onward to
        ' name_N.ext, with N starting at 1. It deletes the source when more than one piece was
        ' written and returns the count, or 0 after a failure.
        Dim posDepart As Integer
        Dim FileStreamSource As FileStream = Nothing
        Dim chunk As Integer = 0
        Dim tableauposDepart As New List(Of Integer)
        Try
            Dim blocksize As Integer = 1000000
            FileStreamSource = New System.IO.FileStream(strPathFichier, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' Number of chunks, rounded up. A file of 2,500,000 bytes gives Int(2.5) = 2, plus 1
            ' for the remainder, so 3 chunks, the last holding 500,000 bytes.
            Dim nbrBlocks As Integer = CInt(Int(FileStreamSource.Length / blocksize) + IIf(FileStreamSource.Length Mod blocksize = 0, 0, 1))
            ' nbrStructures is not reset per chunk, so it counts declarations across every chunk
            ' read so far.
            Dim nbrStructures As Integer = 0

            'Si il n'y a qu'une seule structure
            For chunk = 0 To nbrBlocks - 1
                Dim bytes(blocksize - 1) As Byte
                ' Lecture du fichier par bloc 
                Dim readBytes As Integer = FileStreamSource.Read(bytes, 0, blocksize)
                ' Only the last chunk can read short. Shrinking the array keeps trailing zero
                ' bytes out of the decoded text, and a read of 0 bytes gives an empty array.
                If readBytes <> blocksize Then
                    ReDim Preserve bytes(readBytes - 1)
                End If
                Dim posDepart2 As Integer = 0
                Do While True
                    Dim strFichier As String = System.Text.Encoding.UTF8.GetString(bytes)
                    ' Each hit moves the search one past the previous hit, and the loop ends at
                    ' the first miss.
                    posDepart2 = InStr(posDepart2 + 1, strFichier, "<?xml", CompareMethod.Text)
                    If posDepart2 > 0 Then
                        nbrStructures += 1
                    Else
                        Exit Do
                    End If
                Loop
                ' Stopping once two declarations are known avoids reading the rest of a file that
                ' has to be split anyway.
                If nbrStructures > 1 Then
                    Exit For
                End If
            Next

            ' Only a count of exactly 1 returns here. A file with no declaration goes on to the
            ' second pass.
            If nbrStructures = 1 Then
                FileStreamSource.Close()
                Return 1
            End If

            'On parcourt le fichier pour récupérer les positions de départs des balises
            FileStreamSource.Seek(0, IO.SeekOrigin.Begin)
            ' instructionCounter numbers the output files. It is incremented before the text of a
            ' declaration is written, so the first piece goes to name_1.
            Dim instructionCounter As Integer = 0
            For chunk = 0 To nbrBlocks - 1
                Dim bytes(blocksize - 1) As Byte
                ' Lecture du fichier par bloc 
                Dim readBytes As Integer = FileStreamSource.Read(bytes, 0, blocksize)
                If readBytes <> blocksize Then
                    ReDim Preserve bytes(readBytes - 1)
                End If
                Dim strFichier As String = System.Text.Encoding.UTF8.GetString(bytes)
                ' posDepart is 0 whenever a chunk's loop ends, so each chunk is searched from its
                ' first character.
                posDepart = InStr(posDepart + 1, strFichier, "<?xml", CompareMethod.Text)
                Dim posDepartOld As Integer = 1
                ' Within a chunk, the text from each declaration up to the next one, or up to the
                ' chunk's end for the last one, is appended to the current numbered file. A chunk
                ' with no declaration is appended whole to the file of the structure still open,
                ' so a structure spanning chunks is rebuilt by successive appends.
                Do
                    If posDepart > 0 Then
                        posDepartOld = posDepart
                        instructionCounter += 1
                        posDepart = InStr(posDepart + 1, strFichier, "<?xml", CompareMethod.Text)

                        ' AppendAllText writes UTF-8 without a byte order mark and adds to any
                        ' existing content. Numbered files already present from an earlier run
                        ' therefore grow instead of being replaced.
                        File.AppendAllText(Path.Combine(Path.GetDirectoryName(strPathFichier), Path.GetFileNameWithoutExtension(strPathFichier) & "_" & instructionCounter & Path.GetExtension(strPathFichier)), strFichier.Substring(posDepartOld - 1, If(posDepart = 0, strFichier.Length - posDepartOld + 1, posDepart - posDepartOld)))
                    Else
                        'Le bloc complet appartient à la structure en cours
                        File.AppendAllText(Path.Combine(Path.GetDirectoryName(strPathFichier), Path.GetFileNameWithoutExtension(strPathFichier) & "_" & instructionCounter & Path.GetExtension(strPathFichier)), strFichier)
                    End If
                Loop While posDepart > 0
            Next

            ' Fermeture des fichiers 
            FileStreamSource.Close()


            ' The source is removed only when it was split into two or more files. With no
            ' declaration at all, every chunk went to name_0, 0 is returned and the source stays.
            If instructionCounter > 1 Then
                File.Delete(strPathFichier)
            End If

            Return instructionCounter
        Catch ex As Exception
            ' The stream is closed here too because the Try has no Finally. Numbered files already
            ' written stay on disk.
            If FileStreamSource IsNot Nothing Then FileStreamSource.Close()
            GestionLogs.Ecrit_Log_Exception("Erreur pendant la fusion des blocs XML : " & ex.Message)
            Return 0
        End Try
    End Function


    ''' <summary>Reformater le fichier XML pour le rendre bien formé (ajouter la balise racine </summary>
    ''' <param name="BytesFichier"></param>
    Public Function ReformatageFichierMissive1206(ByVal BytesFichier As Byte()) As Byte()
        'genération d'un fichier XML bien formé
        Dim sb As StringBuilder = New StringBuilder(Text.RegularExpressions.Regex.Replace(System.Text.Encoding.Default.GetString(BytesFichier), "<\?xml.*?>", ""))
        ' Wraps a bare sequence of Missive elements in a Fichier root in the 1206 namespace. The
        ' regular expression first removes every XML declaration; it is non-greedy, and '.' does
        ' not cross a line break. Then one declaration and the root opening tag, with fixed MsgId,
        ' DatTim, Partner/Receiver and NbMsv children, are put in front and </Fichier> is
        ' appended. The header values are constants and are not taken from the input. The result
        ' is encoded with the default code page.
        Dim strRoot1206 As String = "<?xml version=""1.0"" encoding=""utf-8""?>" & "<Fichier xmlns=""http://xsd.sepamail.eu/1206/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://xsd.sepamail.eu/1206/ ./sepamail_missive_file.xsd"">" &
                "<MsgId>0</MsgId>" &
                "<DatTim>2014-05-06T14:49:21</DatTim>" &
                "<Partner>" &
                    "<Receiver>NATXFRPPXXX</Receiver>" &
                "</Partner>" &
                "<NbMsv>0</NbMsv>"
        sb.Insert(0, strRoot1206)
        sb.Append("</Fichier>")
        Return System.Text.Encoding.Default.GetBytes(sb.ToString())
    End Function


    ''' <summary>Reformater le fichier XML pour le rendre bien formé (ajouter la balise racine </summary>
    ''' <param name="BytesFichier"></param>
    Public Function ReformatageFichierMissive1606(ByVal BytesFichier As Byte()) As Byte()
        'genération d'un fichier XML bien formé
        Dim sb As StringBuilder = New StringBuilder(Text.RegularExpressions.Regex.Replace(System.Text.Encoding.Default.GetString(BytesFichier), "<\?xml.*?>", ""))
        ' Same wrapping as ReformatageFichierMissive1206, but with the 1606 namespace and schema
        ' location. Only the namespace differs, so a change to one usually belongs in both.
        Dim strRoot1606 As String = "<?xml version=""1.0"" encoding=""utf-8""?>" & "<Fichier xmlns=""http://xsd.sepamail.eu/1606/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://xsd.sepamail.eu/1606/ ./sepamail_missive_file.xsd"">" &
                "<MsgId>0</MsgId>" &
                "<DatTim>2014-05-06T14:49:21</DatTim>" &
                "<Partner>" &
                    "<Receiver>NATXFRPPXXX</Receiver>" &
                "</Partner>" &
                "<NbMsv>0</NbMsv>"
        sb.Insert(0, strRoot1606)
        sb.Append("</Fichier>")
        Return System.Text.Encoding.Default.GetBytes(sb.ToString())
    End Function

    ''' <summary>Procedure d'enregistrement du config XML</summary>
    ''' <param name="strPathfichierXMLCible">Chemin du fichier XML de destination</param>
    ''' <param name="MyClassXML">Objet XML contenant les données à enregistrer</param>
    ''' <param name="TypeOfMyClassXML">Type de l'objet XML</param>
    ''' <remarks>Le typeOf se récupère de la façon suivante : GetType(NomDuType), par exemple pour l'objet DossierSunR :  GetType(UpdateDossier.DossierSunR)</remarks>
    Public Sub SerializeObjectToFileXML(ByVal strPathfichierXMLCible As String, ByRef MyClassXML As Object, ByVal TypeOfMyClassXML As Type)
        ' Writes any object to a file with an XmlSerializer built for TypeOfMyClassXML, which is
        ' expected to be the type of MyClassXML; a mismatch makes Serialize throw into the catch.
        ' The StreamWriter opens with append False, so the file is emptied before serialization
        ' starts, and Encoding.UTF8 writes a byte order mark. Failures are reported through
        ' message 8430 instead of being thrown, and the writer is closed in every case.
        Dim thisSerialize As XmlSerializer
        Dim thisTextWriter As IO.StreamWriter = Nothing
        Try
            'On déclare aussi les types que l'on compte utiliser pour un 'stockage optimisé
            thisSerialize = New XmlSerializer(TypeOfMyClassXML) 'configuration du serializer
            thisTextWriter = New IO.StreamWriter(strPathfichierXMLCible, False, System.Text.Encoding.UTF8) 'Génération d'un nouveau fichier
            thisSerialize.Serialize(thisTextWriter, MyClassXML) 'Serialisation de l'objet dans le fichier
        Catch ex As Exception
            Alerte1.AlerteAfficherMessage(8430, strPathfichierXMLCible, ex.Message, "")
        Finally
            If thisTextWriter IsNot Nothing Then thisTextWriter.Close() 'fermeture du fichier
        End Try
    End Sub

    ''' <summary> Méthode d'ajout de la signature au fichier xml</summary>
    ''' <param name="strFichierXML"></param>
    ''' <param name="strRootXML"></param>
    ''' <remarks></remarks>
    <Reflection.ObfuscationAttribute(Exclude:=False, Feature:="preset(maximum);")> _
    Public Sub GestionFichierXMLAjoutHashingXML(ByVal strFichierXML As String, ByVal strRootXML As String, Optional ByVal AutreFichierConfigXML As Boolean = False)
        ' Recomputes the file's checksum and stores it in a SIGNATURE element under strRootXML.
        ' When AutreFichierConfigXML is False and ConfigXMLSe's SECURISER_CONFIG decrypts to
        ' "oui", GestionSecuriteConfigXML is called with SupprimerLeHashEtRemplacer, and its
        ' result decides whether the file is saved. Otherwise the file is always saved. If the
        ' file cannot be loaded, XDoc is Nothing and the first RemoveElement throws to the caller.
        Dim myXMLFile As XMLFile = New XMLFile(strFichierXML)
        Dim strChecksum As String = ""
        Dim strHash As String = ""
        Dim strCle As String = ""
        Dim MS As New MemoryStream
        Dim blnOK As Boolean = True
        'determine si la sécurisation du Config XML est activé et que l'on parle bien du Config XML
        strHash = myXMLFile.GetElementValue(strRootXML, "SIGNATURE")
        ' CLE is read before it is removed so it can be put back after SIGNATURE. A missing or
        ' empty CLE reads as Nothing and is not recreated, and CLE is never covered by the
        ' checksum.
        strCle = myXMLFile.GetElementValue(strRootXML, "CLE")
        'Suppression de la clé et du hash dans le fichier XML
        myXMLFile.RemoveElement(strRootXML, "CLE")
        myXMLFile.RemoveElement(strRootXML, "SIGNATURE")

        ' The temporary element is appended after the removals, so it is the root's last child
        ' when the checksum is taken. It is removed again before the real file is saved, and both
        ' compare functions repeat exactly this step.
        myXMLFile.CreateElement(strRootXML, "TURBOKOCHONNE", "URBOKOCHONNET")
        'enregistre le fichier dans un stream pour faire le checksum
        myXMLFile.SaveFile(MS)
        'calcul le hash
        strChecksum = GestionDesFichiers.Checksum(MS.ToArray(), MS, False)

        myXMLFile.RemoveElement(strRootXML, "TURBOKOCHONNE")

        If Not AutreFichierConfigXML Then
            'vérifie que le hash est identique (si pas oui sort en erreur)
            If General.DeCrypter(ConfigXMLSe.SECURISER_CONFIG) = "oui" Then
                blnOK = LanceurGeneral.GestionSecuriteConfigXML(LanceurGeneral.GestionSecuriteConfigXMLAction.SupprimerLeHashEtRemplacer, strChecksum)
            End If
        End If

        ' SIGNATURE and CLE go to the end of the root. Their position has no effect on later
        ' checks because both are removed before every checksum.
        myXMLFile.CreateElement(strRootXML, "SIGNATURE", strChecksum)
        If Not IsNothing(strCle) Then myXMLFile.CreateElement(strRootXML, "CLE", strCle)
        MS.Close()

        ' When the delegated call returns False, nothing is written and the file keeps its
        ' previous content and signature.
        If blnOK Then myXMLFile.SaveFile(strFichierXML)
    End Sub

    ''' <summary>Méthode de comparaison du hash identifié dans le fichier XML</summary>
    ''' <param name="strFichierXML"></param>
    ''' <param name="strRootXML"></param>
    ''' <remarks></remarks>
    Public Function GestionFichierXMLComparerHashingConfigXML(ByVal strFichierXML As String, ByVal strRootXML As String) As Boolean
        ' Checks a signed file without changing it, rebuilding in memory only the form that
        ' GestionFichierXMLAjoutHashingXML signs. When ConfigXMLSe's SECURISER_CONFIG decrypts to
        ' "oui", the verdict comes from GestionSecuriteConfigXML with VerifierValiditeeDuHash, and
        ' the stored SIGNATURE is not compared. Otherwise the result is True only when SIGNATURE
        ' equals the computed checksum. The mode is read from ConfigXMLSe, not from the file being
        ' checked.
        Dim myXMLFile As XMLFile = New XMLFile(strFichierXML)
        Dim strChecksum As String = ""
        Dim strHash As String = ""
        Dim MS As New MemoryStream
        'determine si la sécurisation du Config XML est activé et que l'on parle bien du Config XML
        strHash = myXMLFile.GetElementValue(strRootXML, "SIGNATURE")
        'Suppression de la clé et du hash dans le fichier XML
        myXMLFile.RemoveElement(strRootXML, "CLE")
        myXMLFile.RemoveElement(strRootXML, "SIGNATURE")

        myXMLFile.CreateElement(strRootXML, "TURBOKOCHONNE", "URBOKOCHONNET")
        'enregistre le fichier dans un stream pour faire le checksum
        myXMLFile.SaveFile(MS)
        'calcul le hash
        strChecksum = GestionDesFichiers.Checksum(MS.ToArray(), MS, False)

        myXMLFile.RemoveElement(strRootXML, "TURBOKOCHONNE")

        'vérifie que le hash est identique (si pas oui sort en erreur)
        If General.DeCrypter(ConfigXMLSe.SECURISER_CONFIG) = "oui" Then
            Return LanceurGeneral.GestionSecuriteConfigXML(LanceurGeneral.GestionSecuriteConfigXMLAction.VerifierValiditeeDuHash, strChecksum)
        Else
            If strHash <> strChecksum Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary> Méthode de comparaison du hash identifié dans le fichier XML</summary>
    ''' <param name="blnSecuriserConfigPP">mode sécurisation du config XML de PP</param>
    ''' <remarks></remarks>
    Public Function ComparerHashingConfigXMLSe(ByVal blnSecuriserConfigPP As Boolean) As Boolean
        ' Checks the file at ConfigXMLSe.FichierConfig, with the root fixed to CONFIG_SE. It
        ' returns False when the file cannot be loaded or its SIGNATURE is missing or empty, so an
        ' unsigned file fails in both modes. The caller chooses the mode: True delegates to
        ' GestionSecuriteConfigXML, False compares SIGNATURE with the recomputed checksum.
        ' Deserialize passes False.
        Dim myXMLFile As XMLFile = New XMLFile(ConfigXMLSe.FichierConfig)
        Dim strChecksum As String = ""
        Dim strHash As String = ""
        Dim strCle As String = ""
        Dim MS As New System.IO.MemoryStream

        If Not IsNothing(myXMLFile.GetXMLDocument) Then
            If Not IsNothing(myXMLFile.GetElementValue("CONFIG_SE", "SIGNATURE")) Then
                'Récupération du hash
                strHash = myXMLFile.GetElementValue("CONFIG_SE", "SIGNATURE")
                strCle = myXMLFile.GetElementValue("CONFIG_SE", "CLE")
                'Suppression de la clé et du hash dans le fichier XML
                myXMLFile.RemoveElement("CONFIG_SE", "CLE")
                myXMLFile.RemoveElement("CONFIG_SE", "SIGNATURE")

                myXMLFile.CreateElement("CONFIG_SE", "TURBOKOCHONNE", "URBOKOCHONNET")
                'enregistre le fichier dans un stream pour faire le checksum
                myXMLFile.SaveFile(MS)
                'calcul le hash
                strChecksum = GestionDesFichiers.Checksum(MS.ToArray(), MS, False)
                'suppression de l'élément temporaire
                myXMLFile.RemoveElement("CONFIG_SE", "TURBOKOCHONNE")
                MS.Close()

                If blnSecuriserConfigPP Then
                    'vérifie que le hash est identique (si pas oui sort en erreur)

                    If LanceurGeneral.GestionSecuriteConfigXML(LanceurGeneral.GestionSecuriteConfigXMLAction.VerifierValiditeeDuHash, strChecksum) Then
                    Else
                        Return False
                    End If
                Else
                    If strHash <> strChecksum Then
                        Return False
                    End If
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If

        Return True
    End Function

#Region "class GESTION_FICHIER_XML"

    ''' <summary>
    ''' ArrayList typed for NAME_CERT through shadowing members. Add returns the stored item, Add()
    ''' appends a new empty one, and the indexer casts on read. The base ArrayList members stay
    ''' reachable, so an object of another type added through them makes the typed getter throw
    ''' InvalidCastException.
    ''' </summary>
    <System.Serializable()> _
    <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class NAME_CERTCollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As NAME_CERT) As NAME_CERT
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Goes through the typed Add, so the new item is appended and also returned for the caller
        ''' to fill in.
        ''' </summary>
        Public Overloads Function Add() As NAME_CERT
            Return Add(New NAME_CERT())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As NAME_CERT)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As NAME_CERT)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As NAME_CERT
            Get
                Return CType(MyBase.Item(index), NAME_CERT)
            End Get
            Set(ByVal value As NAME_CERT)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same typed-ArrayList pattern as NAME_CERTCollection, holding the VALUE_CERT entries of a
    ''' CONF_CERT.
    ''' </summary>
    <System.Serializable()> _
    <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class VALUE_CERTCollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As VALUE_CERT) As VALUE_CERT
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As VALUE_CERT
            Return Add(New VALUE_CERT())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As VALUE_CERT)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As VALUE_CERT)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As VALUE_CERT
            Get
                Return CType(MyBase.Item(index), VALUE_CERT)
            End Get
            Set(ByVal value As VALUE_CERT)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list behind CONFIG_SE.PROFILSCollection. RecupIndexProfils returns positions in this
    ''' list, and the comma-list helpers index into it.
    ''' </summary>
    <System.Serializable()> _
    <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class PROFILSCollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As PROFILS) As PROFILS
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As PROFILS
            Return Add(New PROFILS())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As PROFILS)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As PROFILS)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As PROFILS
            Get
                Return CType(MyBase.Item(index), PROFILS)
            End Get
            Set(ByVal value As PROFILS)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of CONF_CERT entries held by a SERVER.
    ''' </summary>
    <System.Serializable()> _
    <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class CONF_CERTCollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As CONF_CERT) As CONF_CERT
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As CONF_CERT
            Return Add(New CONF_CERT())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As CONF_CERT)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As CONF_CERT)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As CONF_CERT
            Get
                Return CType(MyBase.Item(index), CONF_CERT)
            End Get
            Set(ByVal value As CONF_CERT)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of EBICS entries held by a PROFILS.
    ''' </summary>
    <System.Serializable()> _
    <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class EBICSCollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As EBICS) As EBICS
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As EBICS
            Return Add(New EBICS())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As EBICS)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As EBICS)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As EBICS
            Get
                Return CType(MyBase.Item(index), EBICS)
            End Get
            Set(ByVal value As EBICS)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of SOCIETE_COMPTE entries. Its order is the order of the codes in the
    ''' comma-joined strings.
    ''' </summary>
    <System.Serializable()> _
    <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class SOCIETE_COMPTECollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As SOCIETE_COMPTE) As SOCIETE_COMPTE
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As SOCIETE_COMPTE
            Return Add(New SOCIETE_COMPTE())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As SOCIETE_COMPTE)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As SOCIETE_COMPTE)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As SOCIETE_COMPTE
            Get
                Return CType(MyBase.Item(index), SOCIETE_COMPTE)
            End Get
            Set(ByVal value As SOCIETE_COMPTE)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of CONFIG_SE entries used by NewDataSet.
    ''' </summary>
    <System.Serializable()> _
    <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class CONFIG_SECollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As CONFIG_SE) As CONFIG_SE
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As CONFIG_SE
            Return Add(New CONFIG_SE())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As CONFIG_SE)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As CONFIG_SE)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As CONFIG_SE
            Get
                Return CType(MyBase.Item(index), CONFIG_SE)
            End Get
            Set(ByVal value As CONFIG_SE)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of AUTORISATIONS entries held by a PROFILS.
    ''' </summary>
    <System.Serializable()> _
    <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AUTORISATIONSCollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As AUTORISATIONS) As AUTORISATIONS
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As AUTORISATIONS
            Return Add(New AUTORISATIONS())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As AUTORISATIONS)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As AUTORISATIONS)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As AUTORISATIONS
            Get
                Return CType(MyBase.Item(index), AUTORISATIONS)
            End Get
            Set(ByVal value As AUTORISATIONS)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Typed list of SERVER entries held by an EBICS.
    ''' </summary>
    <System.Serializable()> _
    <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class SERVERCollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As SERVER) As SERVER
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As SERVER
            Return Add(New SERVER())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As SERVER)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As SERVER)
            MyBase.Remove(obj)
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As SERVER
            Get
                Return CType(MyBase.Item(index), SERVER)
            End Get
            Set(ByVal value As SERVER)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Root type for a document named NewDataSet that holds CONFIG_SE entries as repeated sibling
    ''' elements; XmlElement on a collection gives no wrapper element. Only objCONFIG_SECollection
    ''' is serialized. The other members are XmlIgnore'd or are methods, and they all go through the
    ''' CONFIG_SECollection property, which creates the list on first use.
    ''' </summary>
    <System.Serializable()> _
    <System.Xml.Serialization.XmlRoot(ElementName:="NewDataSet", IsNullable:=False)> _
    Public Class NewDataSet
        <System.Xml.Serialization.XmlElement(GetType(CONFIG_SE), ElementName:="CONFIG_SE", IsNullable:=False)> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objCONFIG_SECollection As CONFIG_SECollection

        ''' <summary>
        ''' DispId -4 marks this as the COM enumerator member.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(-4)> _
        Public Function GetEnumerator() As System.Collections.IEnumerator
            Return CONFIG_SECollection.GetEnumerator()
        End Function

        Public Function Add(ByVal obj As CONFIG_SE) As CONFIG_SE
            Return CONFIG_SECollection.Add(obj)
        End Function

        <System.Xml.Serialization.XmlIgnore()> _
       Default Public ReadOnly Property Item(ByVal index As Integer) As CONFIG_SE
            Get
                Return Me.CONFIG_SECollection(index)
            End Get
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.CONFIG_SECollection.Count
            End Get
        End Property

        Public Sub Clear()
            Me.CONFIG_SECollection.Clear()
        End Sub

        ''' <summary>
        ''' Looks the item up by index, then removes it by value. ArrayList.Remove deletes the first
        ''' occurrence, so if one instance sits at two positions the earlier one is removed, which
        ''' may not be the given index.
        ''' </summary>
        Public Function Remove(ByVal index As Integer) As CONFIG_SE
            Dim obj As CONFIG_SE = Me.CONFIG_SECollection(index)
            Remove = obj
            Me.CONFIG_SECollection.Remove(obj)
        End Function

        Public Sub Remove(ByVal obj As Object)
            Me.CONFIG_SECollection.Remove(CType(obj, CONFIG_SE))
        End Sub

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property CONFIG_SECollection() As CONFIG_SECollection
            Get
                ' Created on first access so that callers of the members above never get Nothing.
                If Me.objCONFIG_SECollection Is Nothing Then
                    Me.objCONFIG_SECollection = New CONFIG_SECollection()
                End If
                Return Me.objCONFIG_SECollection
            End Get
            Set(ByVal value As CONFIG_SECollection)
                Me.objCONFIG_SECollection = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Serialized form of Config.XML. Each obj field maps to an element named without the prefix,
    ''' and its property is XmlIgnore'd, so the fields carry the data. LISTE_PAYS is an
    ''' auto-property without XmlIgnore and is serialized under its own name. The Deserialize,
    ''' Serialize, analyseConfigXML and DeleteProfil members mostly work on the module field
    ''' ConfigXMLSe, not on Me.
    ''' </summary>
    <System.SerializableAttribute()> _
   <System.Xml.Serialization.XmlRootAttribute(IsNullable:=False, ElementName:="CONFIG_SE")> _
    Public Class CONFIG_SE
        ''' <summary>
        ''' Not serialized. Every new instance, including one built by XmlSerializer, starts with
        ''' Config.XML in the application directory, which is why Deserialize copies the previous
        ''' path back after a load.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public FichierConfig As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "Config.XML") ' chemin absolu du fichier xml
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="NUM_SERIE")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objNUM_SERIE As String
        ''' <summary>
        ''' objMATRICULE is serialized as MATRICULE, but the MATRICULE property below neither reads
        ''' nor writes it.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="MATRICULE")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objMATRICULE As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="GESTION_DES_PROFILS")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objGESTION_DES_PROFILS As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ID_UTILISATEUR")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objID_UTILISATEUR As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="PARAMETRAGE_PAR_ADMINISTRATEUR")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objPARAMETRAGE_PAR_ADMINISTRATEUR As String
        ''' <summary>
        ''' Together with CONFIG_PATH, decides in analyseConfigXML whether the settings are reloaded
        ''' from a shared file. The value is decrypted and compared with "oui".
        ''' </summary>
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="PARTAGE_CONFIG")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objPARTAGE_CONFIG As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="CONFIG_PATH")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objCONFIG_PATH As String
        ''' <summary>
        ''' Decrypted and compared with "oui" by the hash routines to choose between the delegated
        ''' check and a direct SIGNATURE comparison.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="SECURISER_CONFIG")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objSECURISER_CONFIG As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="TRANSMISSION_PARAMETRER_PAR_ADMINISTRATEUR")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objTRANSMISSION_PARAMETRER_PAR_ADMINISTRATEUR As String
        ''' <summary>
        ''' CLE is removed before every checksum and restored afterwards, so its value is not
        ''' covered by SIGNATURE.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="CLE")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objCLE As String
        ''' <summary>
        ''' Each profile is a repeated PROFILS element directly under CONFIG_SE, with no wrapper
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(GetType(PROFILS), IsNullable:=False, ElementName:="PROFILS")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objPROFILSCollection As PROFILSCollection

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property NUM_SERIE() As String
            Get
                Return objNUM_SERIE
            End Get
            Set(ByVal value As String)
                objNUM_SERIE = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public ReadOnly Property MATRICULE() As String
            Get
                ' NUM_SERIE must not be Nothing. The result is the text between the second and the
                ' last hyphen: "AB-12-XYZ-9" gives "XYZ". With one hyphen, "AB-12" gives "AB".
                ' With exactly two hyphens the text between them is empty and "" is returned.
                If NUM_SERIE.Trim = "" OrElse NUM_SERIE.Contains("-") = False Then
                    Return ""
                Else
                    'Extraire la matricule de NUM_SERIE 
                    Return NUM_SERIE.Substring(NUM_SERIE.IndexOf("-", NUM_SERIE.IndexOf("-") + 1) + 1, Math.Max(0, NUM_SERIE.LastIndexOfAny("-") - NUM_SERIE.IndexOf("-", NUM_SERIE.IndexOf("-") + 1) - 1))
                End If
            End Get
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property GESTION_DES_PROFILS() As String
            Get
                Return objGESTION_DES_PROFILS
            End Get
            Set(ByVal value As String)
                objGESTION_DES_PROFILS = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ID_UTILISATEUR() As String
            Get
                Return objID_UTILISATEUR
            End Get
            Set(ByVal value As String)
                objID_UTILISATEUR = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property PARAMETRAGE_PAR_ADMINISTRATEUR() As String
            Get
                Return objPARAMETRAGE_PAR_ADMINISTRATEUR
            End Get
            Set(ByVal value As String)
                objPARAMETRAGE_PAR_ADMINISTRATEUR = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property PARTAGE_CONFIG() As String
            Get
                Return objPARTAGE_CONFIG
            End Get
            Set(ByVal value As String)
                objPARTAGE_CONFIG = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property CONFIG_PATH() As String
            Get
                Return objCONFIG_PATH
            End Get
            Set(ByVal value As String)
                objCONFIG_PATH = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property SECURISER_CONFIG() As String
            Get
                Return objSECURISER_CONFIG
            End Get
            Set(ByVal value As String)
                objSECURISER_CONFIG = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property TRANSMISSION_PARAMETRER_PAR_ADMINISTRATEUR() As String
            Get
                Return objTRANSMISSION_PARAMETRER_PAR_ADMINISTRATEUR
            End Get
            Set(ByVal value As String)
                objTRANSMISSION_PARAMETRER_PAR_ADMINISTRATEUR = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property CLE() As String
            Get
                Return objCLE
            End Get
            Set(ByVal value As String)
                objCLE = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property PROFILSCollection() As PROFILSCollection
            Get
                If Me.objPROFILSCollection Is Nothing Then
                    Me.objPROFILSCollection = New PROFILSCollection()
                End If
                Return Me.objPROFILSCollection
            End Get
            Set(ByVal value As PROFILSCollection)
                Me.objPROFILSCollection = value
            End Set
        End Property
        ''' <summary>
        ''' Auto-property without XmlIgnore, so XmlSerializer writes it as a LISTE_PAYS element.
        ''' </summary>
        Public Property LISTE_PAYS As String

        ' On est sur du Singleton, qu'une seule instance possible
        Private Shared instance As CONFIG_SE = Nothing
        ''' <summary>
        ''' Creates the shared instance on the first call. Deserialize replaces ConfigXMLSe but not
        ''' this field, so after a load getInstance and ConfigXMLSe refer to different objects.
        ''' </summary>
        Public Shared Function getInstance() As CONFIG_SE
            If (IsNothing(instance)) Then
                instance = New CONFIG_SE()
            End If
            Return instance
        End Function

        ''' <summary>Déclanre stream xml to CONFIG global class</summary>
        ''' <param name="strfichierXMLSource">fichier xml</param>
        ''' <param name="blnControlHashingPP">controle du checksum</param>
        ''' <remarks></remarks>
        Public Function Deserialize(Optional ByVal strfichierXMLSource As String = Nothing, Optional ByVal blnControlHashingPP As Boolean = True) As Boolean
            ' Loads Config.XML into the module field ConfigXMLSe, not into Me. With
            ' blnControlHashingPP True, the signature of ConfigXMLSe.FichierConfig is checked
            ' first, even when another source path is given. After the load, FichierConfig is set
            ' back to the path held before the call, so loading from a shared path leaves
            ' FichierConfig on the previous file. Errors are shown as message 8335 and give False.
            Dim strFichierSave As String = ConfigXMLSe.FichierConfig
            Dim encoding As New System.Text.UTF8Encoding

            Try

                'Vérifie que le hashing du Config.xml est OK
                If (blnControlHashingPP) AndAlso ComparerHashingConfigXMLSe(False) = False Then
                    Return False
                End If

                ' In VB, comparing a string with Nothing using = is also True for an empty string,
                ' so "" selects the default path as well.
                If strfichierXMLSource = Nothing Then
                    strfichierXMLSource = strFichierSave
                End If

                'Récupération du stram XML du fichier
                Dim xmlS As XmlSerializer = New XmlSerializer(GetType(CONFIG_SE))
                ' ReadAllBytes reads the whole file and closes it before deserializing, so the
                ' file is not held open while the object is built.
                Dim stream As New MemoryStream(File.ReadAllBytes(strfichierXMLSource))
                ConfigXMLSe = CType(xmlS.Deserialize(stream), CONFIG_SE)
                ' The new object's FichierConfig is the constructor default. Restoring the saved
                ' path keeps later Serialize and hash calls on the file that was in use.
                If strFichierSave <> Nothing Then
                    ConfigXMLSe.FichierConfig = strFichierSave
                End If

                Return True

            Catch ex As Exception
                Alerte1.AlerteAfficherMessage(8335, ConfigXMLSe.FichierConfig, ex.Message, "")
                Return False
            End Try
        End Function

        ''' <summary>Déclanre stream xml to CONFIG de Se </summary>
        ''' <param name="objConfigXML">objConfigXML du fichier</param>
        ''' <param name="strfichierXMLSource">fichier xml</param>
        ''' <remarks></remarks>
        Public Function Deserialize(ByRef objConfigXML As CONFIG_SE, ByVal strfichierXMLSource As String, Optional ByVal blnControlHashingPP As Boolean = True) As Boolean
            ' Loads a file into the caller's variable, leaves ConfigXMLSe untouched and performs
            ' no signature check. The object returned has the constructor-default FichierConfig,
            ' not strfichierXMLSource. With no source given, objConfigXML's own FichierConfig is
            ' read, and a blank path returns False.
            Dim encoding As New System.Text.UTF8Encoding
            Try
                If strfichierXMLSource = Nothing Then
                    strfichierXMLSource = objConfigXML.FichierConfig
                    If Trim(strfichierXMLSource) = "" Then
                        Return False
                    End If
                End If

                'Récupération du stream XML du fichier
                Dim xmlS As XmlSerializer = New XmlSerializer(GetType(CONFIG_SE))
                Dim stream As New MemoryStream(File.ReadAllBytes(strfichierXMLSource))
                objConfigXML = CType(xmlS.Deserialize(stream), CONFIG_SE)

                Return True
            Catch ex As Exception
                Alerte1.AlerteAfficherMessage(8335, objConfigXML.FichierConfig, ex.Message, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' creation fichier xml le fichier global 
        ''' </summary>
        ''' <param name="strfichierXMLCible">fichier xml</param>
        ''' <param name="blnAjouterSignature">fichier xml</param>
        ''' <remarks></remarks>
        Public Sub Serialize(Optional ByVal strfichierXMLCible As String = Nothing, Optional ByVal blnAjouterSignature As Boolean = True)
            ' Writes the module field ConfigXMLSe, not Me, to strfichierXMLCible (by default
            ' Me.FichierConfig) in the default code page, then signs ConfigXMLSe.FichierConfig.
            ' When the GENERAL/SauvegardeConfigXML INI key is true, which is its default, the
            ' current file is backed up before writing, restored if the write fails, and the
            ' backup is deleted afterwards. The signing step sits after the Try and runs whether
            ' or not the write succeeded.
            Dim thisSerialize As XmlSerializer
            Dim thisTextWriter As StreamWriter = Nothing
            Dim gesOutput As New GestionDesFichiers.GestionFichier(IO.Path.GetDirectoryName(FichierConfig), System.IO.Path.GetFileName(FichierConfig))

            Dim gesIni As New GestionDesFichiersIni.GestionFichierIni(GestionDesFichiersIni.gstrPathRalreRexIni)
            ' CBool accepts "true", "false" and numeric text. Any other text throws here, before
            ' the Try, so the exception reaches the caller.
            Dim blnSauvegardeConfigXML As Boolean = CBool(gesIni.LireINI("GENERAL", "SauvegardeConfigXML", "true"))

            'création d'un backup du fichier
            Try
                ' The backup is always of the gesOutput path, which is Me.FichierConfig, even when
                ' a different target is given.
                If blnSauvegardeConfigXML Then gesOutput.SauvegardeFichier()

                If strfichierXMLCible = Nothing Then
                    strfichierXMLCible = Me.FichierConfig
                End If

                thisSerialize = New XmlSerializer(GetType(CONFIG_SE))
                thisTextWriter = New StreamWriter(strfichierXMLCible, False, System.Text.Encoding.Default)
                thisSerialize.Serialize(thisTextWriter, ConfigXMLSe)
                thisTextWriter.Close()
            Catch ex As Exception
                General.AddErreurSev2ToLog("Erreur lors de l'enregistrement du Config.xml : " & strfichierXMLCible & vbNewLine & ex.Message)
                ' Closing flushes, which can fail again (full disk); the restore must still run.
                Try
                    If thisTextWriter IsNot Nothing Then thisTextWriter.Close()
                Catch
                End Try
                ' The restore runs in the Catch, before the Finally deletes the backup; reversing
                ' that order would lose the backup before it could be restored.
                If blnSauvegardeConfigXML Then gesOutput.RestaurerSauvegardeFichier()
            Finally
                'Suppression du fichier de backup
                If blnSauvegardeConfigXML Then gesOutput.SupprimerSauvegardeFichier()
            End Try

            If blnAjouterSignature Then
                'Ajoute la signature si la valeur n'est pas vide (SECURISER_CONFIG)
                GestionFichierXMLAjoutHashingXML(ConfigXMLSe.FichierConfig, "CONFIG_SE", False)
            End If
        End Sub

        ''' <summary>
        ''' creation fichier xml le fichier global 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Serialize(ByRef objConfigXML As CONFIG_SE)
            ' Writes objConfigXML to its own FichierConfig with an unconditional backup, restores
            ' the backup on failure and deletes it afterwards, all without logging. It signs with
            ' AutreFichierConfigXML True, so the SECURISER_CONFIG branch is skipped and the signed
            ' file is always saved.
            Dim thisSerialize As XmlSerializer
            Dim thisTextWriter As StreamWriter = Nothing

            Dim gesOutput As New GestionDesFichiers.GestionFichier(IO.Path.GetDirectoryName(objConfigXML.FichierConfig), System.IO.Path.GetFileName(objConfigXML.FichierConfig))
            'création d'un backup du fichier
            Try
                gesOutput.SauvegardeFichier()
                thisSerialize = New XmlSerializer(GetType(CONFIG_SE))
                thisTextWriter = New StreamWriter(objConfigXML.FichierConfig, False, System.Text.Encoding.Default)
                thisSerialize.Serialize(thisTextWriter, objConfigXML)
                thisTextWriter.Close()
            Catch ex As Exception
                Try
                    If thisTextWriter IsNot Nothing Then thisTextWriter.Close()
                Catch
                End Try
                gesOutput.RestaurerSauvegardeFichier()
            Finally
                'Suppression du fichier de backup
                gesOutput.SupprimerSauvegardeFichier()
            End Try

            'Ajoute la signature si la valeur n'est pas vide (SECURISER_CONFIG)
            GestionFichierXMLAjoutHashingXML(objConfigXML.FichierConfig, "CONFIG_SE", True)
        End Sub

        ''' <summary>
        ''' Récupération des informations contenues par le config.XML
        ''' </summary>
        Public Function analyseConfigXML(Optional ByRef strErreur As String = Nothing) As Boolean
            ' Checks Config.XML and loads it into ConfigXMLSe, switching to a shared copy when
            ' PARTAGE_CONFIG decrypts to "oui". The order is: signature of the local file, load
            ' through LanceurGeneral.ChargementConfigXML, a second load and check through
            ' Deserialize, an optional reload from CONFIG_PATH, then a signature check of whatever
            ' file FichierConfig names at that point. A shared file that is missing or fails to
            ' load only sets strErreur; execution continues with the local settings.
            Try
                If File.Exists(ConfigXMLSe.FichierConfig) Then
                    If GestionFichierXMLComparerHashingConfigXML(ConfigXMLSe.FichierConfig, "CONFIG_SE") = False Then
                        strErreur = "Une erreur est intervenue pendant le contrôle de validité du fichier ""Config.xml"" (" & ConfigXMLSe.FichierConfig & ")."
                        Return False
                    End If

                    'Charge le fichier XML
                    LanceurGeneral.ChargementConfigXML(Nothing)
                    ' Si le Config.xml n'est pas accessible
                    If ConfigXMLSe Is Nothing Then Return False
                End If

                ' When the file exists but Deserialize fails, neither this branch nor the ElseIf
                ' applies and the function returns True. The ElseIf reports an absent file.
                If File.Exists(ConfigXMLSe.FichierConfig) AndAlso ConfigXMLSe.Deserialize(, True) Then
                    If Not IsNothing(ConfigXMLSe.PARTAGE_CONFIG) AndAlso Not IsNothing(ConfigXMLSe.CONFIG_PATH) Then
                        'Si le COnfig est partagé              Si Oui
                        If General.DeCrypter(ConfigXMLSe.PARTAGE_CONFIG) = "oui" Then
                            ' CONFIG_PATH is saved first because Deserialize keeps the old
                            ' FichierConfig. Once the shared file has loaded, FichierConfig is
                            ' pointed at it, so the final check and later saves use the shared
                            ' file.
                            Dim strPathConfigXMLBackup As String = ConfigXMLSe.CONFIG_PATH
                            'Vérifier l'existence du fichier partagé
                            If Not File.Exists(ConfigXMLSe.CONFIG_PATH) OrElse ConfigXMLSe.Deserialize(ConfigXMLSe.CONFIG_PATH, False) = False Then
                                strErreur = "Une erreur est intervenue pendant le contrôle de validité du ""Config.xml"" (" & ConfigXMLSe.FichierConfig & ")."
                            Else
                                ConfigXMLSe.FichierConfig = strPathConfigXMLBackup
                            End If
                        End If
                    End If

                    If GestionFichierXMLComparerHashingConfigXML(ConfigXMLSe.FichierConfig, "CONFIG_SE") = False Then
                        strErreur = "Une erreur est intervenue pendant le contrôle de validité du fichier ""Config.xml"" (" & ConfigXMLSe.FichierConfig & ")."
                        Return False
                    End If
                ElseIf File.Exists(ConfigXMLSe.FichierConfig) = False Then
                    strErreur = "Le fichier " & ConfigXMLSe.FichierConfig & " n'est pas accessible ou est corrompu."
                    Return False
                End If
            Catch ex As System.Exception
                strErreur = "Erreur bloquante dans " & System.Reflection.MethodBase.GetCurrentMethod().Name & ex.Message & ex.StackTrace
                Return False
            End Try

            Return True
        End Function
        ''' <summary>
        ''' Renvoyer l'index du PROFILSCollection pour le profil selectionné (utilisée dans Journaux, Profil_Incluse...)
        ''' </summary>
        ''' <param name="strNomUtilisateur">Nom de l'utilisateur actif</param>
        Public Function RecupIndexProfils(ByVal strNomUtilisateur As String) As Integer
            ' Finds the first profile of Me whose NOM equals the name, ignoring case by
            ' upper-casing both, and returns its position, or -1. Nothing searches for
            ' "_DEFAULT_", and every profile's NOM must be non-Nothing. Example: with profiles
            ' ADMIN and _DEFAULT_, a call with Nothing returns 1.
            Dim UtilisateurXML As PROFILS
            If strNomUtilisateur Is Nothing Then strNomUtilisateur = "_DEFAULT_"
            If Not IsNothing(Me.PROFILSCollection) Then
                For Each UtilisateurXML In Me.PROFILSCollection
                    If UtilisateurXML.NOM.ToUpper = strNomUtilisateur.ToUpper Then
                        Return Me.PROFILSCollection.IndexOf(UtilisateurXML)
                    End If
                Next
            End If
            Return -1
        End Function

        ''' <summary>
        ''' Supprimer un profil du COnfig.XML
        ''' </summary>
        ''' <param name="strNomProfilASupprimer">Nom du profil qui doit être supprimé</param>
        ''' <remarks></remarks>
        Public Sub DeleteProfil(ByVal strNomProfilASupprimer As String)
            ' Removes the first profile of ConfigXMLSe, not Me, whose NOM matches regardless of
            ' case. The change stays in memory until a Serialize. Leaving right after Remove
            ' matters, because an ArrayList enumerator throws on its next step once the list has
            ' changed.
            Dim UtilisateurXML As PROFILS
            If Not IsNothing(ConfigXMLSe.PROFILSCollection) Then
                For Each UtilisateurXML In ConfigXMLSe.PROFILSCollection
                    If UtilisateurXML.NOM.ToUpper = strNomProfilASupprimer.ToUpper Then
                        ConfigXMLSe.PROFILSCollection.Remove(UtilisateurXML)
                        Exit Sub
                    End If
                Next
            End If
            Exit Sub
        End Sub

    End Class

    ''' <summary>
    ''' One user profile. Rights and paths are strings stored in obj fields under their element
    ''' names, auto-properties such as INTERDIRE_HISTORIQUE are serialized under their own names,
    ''' and the company/account, EBICS and permission lists hang below. The lists and
    ''' LISTE_SOCIETES_COMPTES are created on first access through their properties.
    ''' </summary>
    <System.SerializableAttribute()> _
   <System.Xml.Serialization.XmlType(TypeName:="PROFILS")> _
    Public Class PROFILS
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="NOM")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objNOM As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="PASSWORD")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objPASSWORD As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="DROITS_ADMINISTRATEUR")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objDROITS_ADMINISTRATEUR As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="DROITS_MANAGER_RISQUE")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objDROITS_MANAGER_RISQUE As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="INTERDIRE_GESTION_CLIENT")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objINTERDIRE_GESTION_CLIENT As String
        Public Property INTERDIRE_HISTORIQUE As String
        Public Property INTERDIRE_JOURNAL_ACTION As String
        Public Property INTERDIRE_JOURNAL_TELETRANSMISSION As String
        Public Property SQL_SERVER_CONNECTION_STRING As String
        Public Property SQL_SERVER_LISTE_BDD As String
        Public Property INTERDIRE_VISU_VIREMENTS_SALAIRE As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="CHEMINDONNEES")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objCHEMINDONNEES As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="CHEMINAFB")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objCHEMINAFB As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="CHEMINREMISES")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objCHEMINREMISES As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="SOCIETE_DEFAUT")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objSOCIETE_DEFAUT As String
        ''' <summary>
        ''' Serialized as xs:boolean, so the element holds true or false. An absent element leaves
        ''' the field False.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(DataType:="boolean", IsNullable:=False, ElementName:="RESTREINDRE_SOCIETES_COMPTES")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objRESTREINDRE_SOCIETES_COMPTES As Boolean
        ''' <summary>
        ''' A single LISTE_SOCIETES_COMPTES element whose SOCIETE_COMPTE children form the list that
        ''' the comma-joining helpers read.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(GetType(LISTE_SOCIETES_COMPTES), IsNullable:=False, ElementName:="LISTE_SOCIETES_COMPTES")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objLISTE_SOCIETES_COMPTES As LISTE_SOCIETES_COMPTES
        ''' <summary>
        ''' Repeated EBICS elements directly under the profile, with no wrapper element. The
        ''' AUTORISATIONS field below follows the same rule.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(GetType(EBICS), IsNullable:=False, ElementName:="EBICS")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objEBICSCollection As EBICSCollection
        <System.Xml.Serialization.XmlElement(GetType(AUTORISATIONS), IsNullable:=False, ElementName:="AUTORISATIONS")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objAUTORISATIONSCollection As AUTORISATIONSCollection
        <System.Xml.Serialization.XmlIgnore()> _
       Public Property NOM() As String
            Get
                Return objNOM
            End Get
            Set(ByVal value As String)
                objNOM = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property PASSWORD() As String
            Get
                Return objPASSWORD
            End Get
            Set(ByVal value As String)
                objPASSWORD = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property DROITS_ADMINISTRATEUR() As String
            Get
                Return objDROITS_ADMINISTRATEUR
            End Get
            Set(ByVal value As String)
                objDROITS_ADMINISTRATEUR = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property DROITS_MANAGER_RISQUE() As String
            Get
                Return objDROITS_MANAGER_RISQUE
            End Get
            Set(ByVal value As String)
                objDROITS_MANAGER_RISQUE = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property INTERDIRE_GESTION_CLIENT() As String
            Get
                Return objINTERDIRE_GESTION_CLIENT
            End Get
            Set(ByVal value As String)
                objINTERDIRE_GESTION_CLIENT = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property CHEMINDONNEES() As String
            Get
                Return objCHEMINDONNEES
            End Get
            Set(ByVal value As String)
                objCHEMINDONNEES = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property CHEMINAFB() As String
            Get
                Return objCHEMINAFB
            End Get
            Set(ByVal value As String)
                objCHEMINAFB = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property CHEMINREMISES() As String
            Get
                Return objCHEMINREMISES
            End Get
            Set(ByVal value As String)
                objCHEMINREMISES = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property SOCIETE_DEFAUT() As String
            Get
                Return objSOCIETE_DEFAUT
            End Get
            Set(ByVal value As String)
                objSOCIETE_DEFAUT = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property RESTREINDRE_SOCIETES_COMPTES() As Boolean
            Get
                Return objRESTREINDRE_SOCIETES_COMPTES
            End Get
            Set(ByVal value As Boolean)
                objRESTREINDRE_SOCIETES_COMPTES = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property LISTE_SOCIETES_COMPTES() As LISTE_SOCIETES_COMPTES
            Get
                If Me.objLISTE_SOCIETES_COMPTES Is Nothing Then
                    Me.objLISTE_SOCIETES_COMPTES = New LISTE_SOCIETES_COMPTES()
                End If
                Return Me.objLISTE_SOCIETES_COMPTES
            End Get
            Set(ByVal value As LISTE_SOCIETES_COMPTES)
                Me.objLISTE_SOCIETES_COMPTES = value
            End Set
        End Property
    
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property EBICSCollection() As EBICSCollection
            Get
                If Me.objEBICSCollection Is Nothing Then
                    Me.objEBICSCollection = New EBICSCollection()
                End If
                Return Me.objEBICSCollection
            End Get
            Set(ByVal value As EBICSCollection)
                Me.objEBICSCollection = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property AUTORISATIONSCollection() As AUTORISATIONSCollection
            Get
                If Me.objAUTORISATIONSCollection Is Nothing Then
                    Me.objAUTORISATIONSCollection = New AUTORISATIONSCollection()
                End If
                Return Me.objAUTORISATIONSCollection
            End Get
            Set(ByVal value As AUTORISATIONSCollection)
                Me.objAUTORISATIONSCollection = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Groups SERVER entries, serialized as repeated SERVER elements inside EBICS. The list-like
    ''' members all delegate to SERVERCollection, which is created on first use.
    ''' </summary>
    <System.SerializableAttribute()> _
  <System.Xml.Serialization.XmlType(TypeName:="EBICS")> _
    Public Class EBICS
        <System.Xml.Serialization.XmlElement(GetType(SERVER), IsNullable:=False, ElementName:="SERVER")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objSERVERCollection As SERVERCollection
        <System.Runtime.InteropServices.DispIdAttribute(-4)> _
        Public Function GetEnumerator() As System.Collections.IEnumerator
            Return Me.SERVERCollection.GetEnumerator()
        End Function
        Public Function Add(ByVal obj As SERVER) As SERVER
            Return Me.SERVERCollection.Add(obj)
        End Function
        <System.Xml.Serialization.XmlIgnore()> _
        Default Public ReadOnly Property Item(ByVal index As Integer) As SERVER
            Get
                Return Me.SERVERCollection.Item(index)
            End Get
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.SERVERCollection.Count
            End Get
        End Property
        Public Sub Clear()
            Me.SERVERCollection.Clear()
        End Sub
        ''' <summary>
        ''' Same lookup-then-remove-by-value as NewDataSet.Remove: if an instance appears twice, the
        ''' first occurrence is removed.
        ''' </summary>
        Public Function Remove(ByVal index As Integer) As SERVER
            Dim obj As SERVER = Me.SERVERCollection.Item(index)
            Remove = obj
            Me.SERVERCollection.Remove(obj)
        End Function
        Public Sub Remove(ByVal obj As Object)
            Me.SERVERCollection.Remove(CType(obj, SERVER))
        End Sub
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property SERVERCollection() As SERVERCollection
            Get
                If Me.objSERVERCollection Is Nothing Then
                    Me.objSERVERCollection = New SERVERCollection()
                End If
                Return Me.objSERVERCollection
            End Get
            Set(ByVal value As SERVERCollection)
                Me.objSERVERCollection = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One server name with its certificate configurations, each serialized as a repeated CONF_CERT
    ''' element.
    ''' </summary>
    <System.SerializableAttribute()> _
    <System.Xml.Serialization.XmlType(TypeName:="SERVER")> _
    Public Class SERVER
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="NOM_SERVEUR")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objNOM_SERVEUR As String
        <System.Xml.Serialization.XmlElement(GetType(CONF_CERT), IsNullable:=False, ElementName:="CONF_CERT")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objCONF_CERTCollection As CONF_CERTCollection

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property NOM_SERVEUR() As String
            Get
                Return objNOM_SERVEUR
            End Get
            Set(ByVal value As String)
                objNOM_SERVEUR = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property CONF_CERTCollection() As CONF_CERTCollection
            Get
                If Me.objCONF_CERTCollection Is Nothing Then
                    Me.objCONF_CERTCollection = New CONF_CERTCollection()
                End If
                Return Me.objCONF_CERTCollection
            End Get
            Set(ByVal value As CONF_CERTCollection)
                Me.objCONF_CERTCollection = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds two independent lists of NAME_CERT and VALUE_CERT elements, and nothing here keeps
    ''' their lengths equal. IsNullable True makes a Nothing entry serialize as an element marked
    ''' xsi:nil.
    ''' </summary>
    <System.SerializableAttribute()> _
<System.Xml.Serialization.XmlType(TypeName:="CONF_CERT")> _
Public Class CONF_CERT
        <System.Xml.Serialization.XmlElement(GetType(NAME_CERT), IsNullable:=True, ElementName:="NAME_CERT")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objNAME_CERTCollection As NAME_CERTCollection
        <System.Xml.Serialization.XmlElement(GetType(VALUE_CERT), IsNullable:=True, ElementName:="VALUE_CERT")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objVALUE_CERTCollection As VALUE_CERTCollection
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property NAME_CERTCollection() As NAME_CERTCollection
            Get
                If Me.objNAME_CERTCollection Is Nothing Then
                    Me.objNAME_CERTCollection = New NAME_CERTCollection()
                End If
                Return Me.objNAME_CERTCollection
            End Get
            Set(ByVal value As NAME_CERTCollection)
                Me.objNAME_CERTCollection = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property VALUE_CERTCollection() As VALUE_CERTCollection
            Get
                If Me.objVALUE_CERTCollection Is Nothing Then
                    Me.objVALUE_CERTCollection = New VALUE_CERTCollection()
                End If
                Return Me.objVALUE_CERTCollection
            End Get
            Set(ByVal value As VALUE_CERTCollection)
                Me.objVALUE_CERTCollection = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' XmlText makes Value the element's text content, so an entry serializes as
    ''' &lt;NAME_CERT&gt;text&lt;/NAME_CERT&gt;.
    ''' </summary>
    <System.SerializableAttribute()> _
      <System.Xml.Serialization.XmlType(TypeName:="NAME_CERT")> _
    Public Class NAME_CERT
        <System.Xml.Serialization.XmlText(DataType:="string")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objValue As String

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property Value() As String
            Get
                Return objValue
            End Get
            Set(ByVal value As String)
                objValue = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same text-content mapping as NAME_CERT, serialized as
    ''' &lt;VALUE_CERT&gt;text&lt;/VALUE_CERT&gt;.
    ''' </summary>
    <System.SerializableAttribute()> _
    <System.Xml.Serialization.XmlType(TypeName:="VALUE_CERT")> _
    Public Class VALUE_CERT
        <System.Xml.Serialization.XmlText(DataType:="string")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objValue As String

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property Value() As String
            Get
                Return objValue
            End Get
            Set(ByVal value As String)
                objValue = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Wraps a SOCIETE_COMPTE list. Its enumerator, indexer and Remove members delegate to that
    ''' list, and two helpers join its codes with commas.
    ''' </summary>
    <System.SerializableAttribute()> _
    <System.Xml.Serialization.XmlType(TypeName:="LISTE_SOCIETES_COMPTES")> _
    Public Class LISTE_SOCIETES_COMPTES
        <System.Xml.Serialization.XmlElement(GetType(SOCIETE_COMPTE), IsNullable:=False, ElementName:="SOCIETE_COMPTE")> _
         <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public objSOCIETE_COMPTECollection As SOCIETE_COMPTECollection

        <System.Runtime.InteropServices.DispIdAttribute(-4)> _
         Public Function GetEnumerator() As System.Collections.IEnumerator
            Return Me.SOCIETE_COMPTECollection.GetEnumerator()
        End Function
        Public Function Add(ByVal obj As SOCIETE_COMPTE) As SOCIETE_COMPTE
            Return Me.SOCIETE_COMPTECollection.Add(obj)
        End Function
        <System.Xml.Serialization.XmlIgnore()> _
           Default Public ReadOnly Property Item(ByVal index As Integer) As SOCIETE_COMPTE
            Get
                Return Me.SOCIETE_COMPTECollection.Item(index)
            End Get
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.SOCIETE_COMPTECollection.Count
            End Get
        End Property
        Public Sub Clear()
            Me.SOCIETE_COMPTECollection.Clear()
        End Sub
        Public Function Remove(ByVal index As Integer) As SOCIETE_COMPTE
            Dim obj As SOCIETE_COMPTE = Me.SOCIETE_COMPTECollection.Item(index)
            Remove = obj
            Me.SOCIETE_COMPTECollection.Remove(obj)
        End Function
        Public Sub Remove(ByVal obj As Object)
            Me.SOCIETE_COMPTECollection.Remove(CType(obj, SOCIETE_COMPTE))
        End Sub
        ''' <summary>
        ''' Joins the DOS_CODE of every entry in a profile's list, with commas between entries and
        ''' none at the end. The profile comes from ConfigXMLSe, not from this instance: by index,
        ''' or by name through RecupIndexProfils when the index is -1; with neither, "" is returned.
        ''' A name that matches no profile leaves the index at -1, and the ArrayList indexer throws.
        ''' Example: codes 101, 202 and 303 give "101,202,303"; an empty list gives "".
        ''' </summary>
        Public Function RecupListeComptesAvecVirgules(Optional ByVal intIndexProfilPP As Integer = -1, Optional ByVal strNomUtilisateurPP As String = Nothing) As String
            Dim virComptes As String = ""
            Dim SocCompte As SOCIETE_COMPTE
            Dim intNb As Integer = 0

            ' strNomUtilisateurPP <> Nothing is True only for a non-empty string.
            If intIndexProfilPP = -1 AndAlso strNomUtilisateurPP <> Nothing Then
                intIndexProfilPP = ConfigXMLSe.RecupIndexProfils(strNomUtilisateurPP)
            ElseIf intIndexProfilPP = -1 AndAlso strNomUtilisateurPP = Nothing Then
                Return virComptes
            End If

            For Each SocCompte In ConfigXMLSe.PROFILSCollection(intIndexProfilPP).LISTE_SOCIETES_COMPTES.SOCIETE_COMPTECollection
                intNb += 1
                ' Count is read again on each pass to tell whether this entry is the last one,
                ' which is the one that gets no trailing comma.
                If intNb <> ConfigXMLSe.PROFILSCollection(intIndexProfilPP).LISTE_SOCIETES_COMPTES.SOCIETE_COMPTECollection.Count Then
                    virComptes &= SocCompte.DOS_CODE & ","
                Else
                    virComptes &= SocCompte.DOS_CODE
                End If
            Next
            Return virComptes
        End Function

        ''' <summary>
        ''' Same walk as RecupListeComptesAvecVirgules, joining SOC_CODE instead. A company with
        ''' several accounts appears once per entry.
        ''' </summary>
        Public Function RecupListeSocietesAvecVirgules(Optional ByVal intIndexProfilPP As Integer = -1, Optional ByVal strNomUtilisateurPP As String = Nothing) As String
            Dim virSocietes As String = ""
            Dim SocCompte As SOCIETE_COMPTE
            Dim intNb As Integer = 0

            If intIndexProfilPP = -1 AndAlso strNomUtilisateurPP <> Nothing Then
                intIndexProfilPP = ConfigXMLSe.RecupIndexProfils(strNomUtilisateurPP)
            ElseIf intIndexProfilPP = -1 AndAlso strNomUtilisateurPP = Nothing Then
                Return virSocietes
            End If

            For Each SocCompte In ConfigXMLSe.PROFILSCollection(intIndexProfilPP).LISTE_SOCIETES_COMPTES.SOCIETE_COMPTECollection
                intNb += 1
                If intNb <> ConfigXMLSe.PROFILSCollection(intIndexProfilPP).LISTE_SOCIETES_COMPTES.SOCIETE_COMPTECollection.Count Then
                    virSocietes &= SocCompte.SOC_CODE & ","
                Else
                    virSocietes &= SocCompte.SOC_CODE
                End If
            Next
            Return virSocietes
        End Function

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property SOCIETE_COMPTECollection() As SOCIETE_COMPTECollection
            Get
                If Me.objSOCIETE_COMPTECollection Is Nothing Then
                    Me.objSOCIETE_COMPTECollection = New SOCIETE_COMPTECollection()
                End If
                Return Me.objSOCIETE_COMPTECollection
            End Get
            Set(ByVal value As SOCIETE_COMPTECollection)
                Me.objSOCIETE_COMPTECollection = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a company code with an account code, both serialized as elements.
    ''' </summary>
    <System.SerializableAttribute()> _
   <System.Xml.Serialization.XmlType(TypeName:="SOCIETE_COMPTE")> _
    Public Class SOCIETE_COMPTE
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="SOC_CODE")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objSOC_CODE As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="DOS_CODE")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objDOS_CODE As String
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property SOC_CODE() As String
            Get
                Return objSOC_CODE
            End Get
            Set(ByVal Value As String)
                Me.objSOC_CODE = Value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property DOS_CODE() As String
            Get
                Return objDOS_CODE
            End Get
            Set(ByVal Value As String)
                Me.objDOS_CODE = Value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to create entries while reading.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal strSocCode As String, ByVal strDosCode As String)
            Me.DOS_CODE = strDosCode
            Me.SOC_CODE = strSocCode
        End Sub

    End Class
    ''' <summary>
    ''' Access switches stored as strings under their element names.
    ''' </summary>
    <System.SerializableAttribute()> _
   <System.Xml.Serialization.XmlType(TypeName:="AUTORISATIONS")> _
    Public Class AUTORISATIONS
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_PORT")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_PORT As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_VIR")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_VIR As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_VIREUR")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_VIREUR As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_PREL")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_PREL As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_REL")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_REL As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_TRANS")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_TRANS As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_SOC")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_SOC As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_VIRINT")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_VIRINT As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_OPESWIFT")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_OPESWIFT As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_SCT")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_SCT As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_SDD")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_SDD As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_SDD_B2B")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_SDD_B2B As String
        <System.Xml.Serialization.XmlElement(DataType:="string", IsNullable:=False, ElementName:="ACCES_SMR")> _
        <EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public objACCES_SMR As String
        ''' <summary>
        ''' These auto-properties have no obj field and no XmlIgnore, so they are serialized under
        ''' their own names like the fields above.
        ''' </summary>
        Public Property ACCES_RAPPROCHEMENT As String
        Public Property ACCES_VIR_EQUI As String
        Public Property ACCES_PLACEMENT As String
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_PORT() As String
            Get
                Return objACCES_PORT
            End Get
            Set(ByVal value As String)
                objACCES_PORT = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_VIR() As String
            Get
                Return objACCES_VIR
            End Get
            Set(ByVal value As String)
                objACCES_VIR = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_VIREUR() As String
            Get
                Return objACCES_VIREUR
            End Get
            Set(ByVal value As String)
                objACCES_VIREUR = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_PREL() As String
            Get
                Return objACCES_PREL
            End Get
            Set(ByVal value As String)
                objACCES_PREL = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_REL() As String
            Get
                Return objACCES_REL
            End Get
            Set(ByVal value As String)
                objACCES_REL = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_TRANS() As String
            Get
                Return objACCES_TRANS
            End Get
            Set(ByVal value As String)
                objACCES_TRANS = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_SOC() As String
            Get
                Return objACCES_SOC
            End Get
            Set(ByVal value As String)
                objACCES_SOC = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_VIRINT() As String
            Get
                Return objACCES_VIRINT
            End Get
            Set(ByVal value As String)
                objACCES_VIRINT = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_OPESWIFT() As String
            Get
                Return objACCES_OPESWIFT
            End Get
            Set(ByVal value As String)
                objACCES_OPESWIFT = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_SCT() As String
            Get
                Return objACCES_SCT
            End Get
            Set(ByVal value As String)
                objACCES_SCT = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_SDD() As String
            Get
                Return objACCES_SDD
            End Get
            Set(ByVal value As String)
                objACCES_SDD = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_SDD_B2B() As String
            Get
                Return objACCES_SDD_B2B
            End Get
            Set(ByVal value As String)
                objACCES_SDD_B2B = value
            End Set
        End Property
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ACCES_SMR() As String
            Get
                Return objACCES_SMR
            End Get
            Set(ByVal value As String)
                objACCES_SMR = value
            End Set
        End Property
    End Class

#End Region

#Region "class GESTION_FICHIER_XML_VALIDATION"

    '
    'déclaration de la classe GESTION_FICHIER_XML_VALIDATION
    '
    Public Class ValidationFichierXML
        ''' <summary>
        ''' Collects schema-validation messages for a file. ValidationXML reads the whole document
        ''' with a validating reader, and the handler adds one line per event to this list.
        ''' </summary>
        Public Property ListMessageErreur As List(Of String)

        Public Sub New()
            ListMessageErreur = New List(Of String)
        End Sub

        ''' <summary>
        ''' Each call starts a new list, so messages from an earlier run are discarded. strXSD is
        ''' loaded as the schema for strNameSpace when it is added, and a schema that cannot be read
        ''' throws before the file is opened. Validation errors go to the handler instead of being
        ''' thrown. A file that is not well-formed still makes Read throw an XmlException, after the
        ''' Finally has closed the reader.
        ''' </summary>
        Public Sub ValidationXML(ByVal strFichier As String, ByVal strXSD As String, ByVal strNameSpace As String)
            Dim settings As New XmlReaderSettings()
            Dim reader As XmlReader
            ListMessageErreur = New List(Of String)

            settings.Schemas.Add(strNameSpace, strXSD)
            settings.ValidationType = ValidationType.Schema
            AddHandler settings.ValidationEventHandler, _
            AddressOf booksSettingsValidationEventHandler
            reader = XmlReader.Create(strFichier, settings)

            ' Parse the file. 
            Try
                While (reader.Read())
                End While
            Finally
                reader.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Formats each event with the line and position taken from e.Exception. Warnings arrive
        ''' only when ValidationFlags include ReportValidationWarnings, and ValidationXML leaves the
        ''' flags at their default.
        ''' </summary>
        Public Sub booksSettingsValidationEventHandler(ByVal sender As Object, ByVal e As ValidationEventArgs)
            If e.Severity = XmlSeverityType.Warning Then
                ListMessageErreur.Add("Avertissement (ligne " & e.Exception.LineNumber & ", position " & e.Exception.LinePosition & ") : " & e.Message)
            ElseIf e.Severity = XmlSeverityType.Error Then
                ListMessageErreur.Add("Erreur (ligne " & e.Exception.LineNumber & ", position " & e.Exception.LinePosition & ") : " & e.Message)
            End If
        End Sub
    End Class

#End Region

#Region "class GESTION_FICHIER_XML_XMLFile"

    ''' <summary>
    ''' Thin wrapper over an XmlDocument addressed by XPath strings. XDoc becomes Nothing when a
    ''' load fails: GetElementValue, GetAttribute and GetRootElement then return Nothing, while the
    ''' other members throw. The intPosition arguments pick one of several matches of a path, with 0
    ''' for the first.
    ''' </summary>
    Public Class XMLFile
        Public XDoc As XmlDocument

        Public Sub New()
            XDoc = New XmlDocument()

        End Sub

        Public Sub New(ByVal strXMLFilePath As String)
            Me.OpenFile(strXMLFilePath)
        End Sub

        ''' <summary>
        ''' XmlResolver is set to Nothing, so external DTDs and entities are not fetched while
        ''' loading. Any load error is swallowed and leaves XDoc Nothing, which callers detect
        ''' through GetXMLDocument.
        ''' </summary>
        Public Sub OpenFile(ByVal strXMLFilePath As String)
            Try
                XDoc = New XmlDocument()
                XDoc.XmlResolver = Nothing
                XDoc.Load(strXMLFilePath)
            Catch ex As System.Exception
                XDoc = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' The read-only flag is cleared only when the attributes are exactly ReadOnly, or ReadOnly
        ''' plus Archive; a read-only file with other flags such as Hidden keeps the flag, and
        ''' Delete throws. Normalize merges adjacent text nodes before saving, as the stream
        ''' overload does, so the saved file and the checksum stream see the same text layout.
        ''' </summary>
        Public Sub SaveFile(ByVal strXMLFilePath As String)
            If File.Exists(strXMLFilePath) Then
                If File.GetAttributes(strXMLFilePath) = (FileAttributes.ReadOnly Or FileAttributes.Archive) Or File.GetAttributes(strXMLFilePath) = FileAttributes.ReadOnly Then File.SetAttributes(strXMLFilePath, FileAttributes.Archive)
                File.Delete(strXMLFilePath)
            End If
            XDoc.Normalize()
            XDoc.Save(strXMLFilePath)
        End Sub

        ''' <summary>
        ''' Used by the hash routines. The stream is left open and positioned at its end, and
        ''' ToArray still returns every byte written.
        ''' </summary>
        Public Sub SaveFile(ByRef streamfichier As MemoryStream)
            XDoc.Normalize()
            XDoc.Save(streamfichier)
        End Sub

        Public Sub CloseFile()
            XDoc = Nothing
        End Sub

        ''' <summary>
        ''' Meant for an empty document. It appends the XML declaration and then a root element
        ''' named strName.
        ''' </summary>
        Public Sub CreateRoot(Optional ByVal strName As String = "xml")
            XDoc.AppendChild(XDoc.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8"""))
            XDoc.AppendChild(XDoc.CreateElement(strName))
        End Sub

        ''' <summary>
        ''' Adds the attribute to the node at intPosition among the XPath matches. Append replaces
        ''' an attribute of the same name, and a missing match leaves Nothing and throws
        ''' NullReferenceException.
        ''' </summary>
        Public Function CreateAttribute(ByVal strNodePath As String, ByVal strName As String, ByVal strValue As String, Optional ByVal intPosition As Integer = 0) As XmlAttribute
            Dim xList As XmlNodeList = XDoc.SelectNodes(strNodePath)
            Dim xAttribute As XmlAttribute = XDoc.CreateAttribute(strName)

            xAttribute.InnerText = strValue
            xList(intPosition).Attributes.Append(xAttribute)

            Return xAttribute
        End Function

        ''' <summary>
        ''' Adds a new last child to the node at intPosition among the matches of strNodePath.
        ''' InnerText escapes any markup in strValue. With no match the parent is Nothing and
        ''' AppendChild throws.
        ''' </summary>
        Public Function CreateElement(ByVal strNodePath As String, ByVal strName As String, ByVal strValue As String, Optional ByVal intPosition As Integer = 0) As XmlElement
            Dim xParent As XmlNode = XDoc.SelectNodes(strNodePath)(intPosition)
            Dim xElement As XmlElement = XDoc.CreateElement(strName)

            xElement.InnerText = strValue
            xParent.AppendChild(xElement)

            Return xElement
        End Function

        Public Function CreateComment(ByVal strNodePath As String, ByVal strText As String) As XmlComment
            Dim xComment As XmlComment = XDoc.CreateComment(strText)

            ' A Nothing path appends the comment at document level, outside the root element.
            If Not strNodePath Is Nothing Then
                Dim xParent As XmlNode = XDoc.SelectSingleNode(strNodePath)

                xParent.AppendChild(xComment)
            ElseIf strNodePath Is Nothing Then
                XDoc.AppendChild(xComment)
            End If

            Return xComment
        End Function

        Public Function CreateCDataSection(ByVal strNodePath As String, ByVal strText As String) As XmlCDataSection
            Dim xCDataSec As XmlCDataSection = XDoc.CreateCDataSection(strText)
            Dim xParent As XmlNode = XDoc.SelectSingleNode(strNodePath)

            xParent.AppendChild(xCDataSec)

            Return xCDataSec
        End Function

        ''' <summary>
        ''' Same steps as CreateAttribute. Because XmlAttributeCollection.Append replaces an
        ''' attribute of the same name, this also updates an existing value.
        ''' </summary>
        Public Function SetAttribute(ByVal strNodePath As String, ByVal strName As String, ByVal strValue As String, Optional ByVal intPosition As Integer = 0) As XmlAttribute
            Dim xNode As XmlNode = XDoc.SelectNodes(strNodePath)(intPosition)
            Dim xAttribute As XmlAttribute = XDoc.CreateAttribute(strName)

            xAttribute.InnerText = strValue
            xNode.Attributes.Append(xAttribute)

            Return xAttribute
        End Function

        ''' <summary>
        ''' Replaces the element with a new one of the same name whose text is strValue, copying
        ''' only the non-text children after that text. Attributes of the old element are not
        ''' carried over.
        ''' </summary>
        Public Function SetElementValue(ByVal strNodePath As String, ByVal strName As String, ByVal strValue As String, Optional ByVal intPosition As Integer = 0) As XmlNode
            Dim xParent As XmlNode = XDoc.SelectNodes(strNodePath & "/" & strName)(intPosition).ParentNode
            Dim xOldXElement As XmlNode = XDoc.SelectNodes(strNodePath & "/" & strName)(intPosition)
            Dim xNewXElement As XmlElement = XDoc.CreateElement(xOldXElement.Name)
            Dim xNode As XmlNode

            xNewXElement.InnerText = strValue
            If xOldXElement.HasChildNodes Then
                ' copy all children!
                For Each xNode In xOldXElement.ChildNodes
                    If (xNode.GetType IsNot GetType(XmlText)) Then
                        xNewXElement.AppendChild(xNode.Clone())
                    End If
                    xParent.ReplaceChild(xNewXElement, xOldXElement)
                    xOldXElement = xNewXElement
                Next
            ElseIf Not xOldXElement.HasChildNodes Then
                xParent.ReplaceChild(xNewXElement, xOldXElement)
            End If

            Return xOldXElement
        End Function

        ''' <summary>
        ''' Removes the element found at intPosition under strNodePath/strName from the first node
        ''' matching strNodePath, so it must be a child of that node. An absent element is ignored,
        ''' because the list indexer returns Nothing past its end.
        ''' </summary>
        Public Sub RemoveElement(ByVal strNodePath As String, ByVal strName As String, Optional ByVal intPosition As Integer = 0)
            Dim xPath As XmlNode = XDoc.SelectSingleNode(strNodePath)
            Dim xElemet As XmlNode = XDoc.SelectNodes(strNodePath & "/" & strName)(intPosition)
            If Not IsNothing(xElemet) Then
                xPath.RemoveChild(xElemet)
            End If
        End Sub

        ''' <summary>
        ''' Returns the text of the element's first child. An empty element has no child, and the
        ''' exception that follows is caught and gives Nothing, as for a missing element or an
        ''' unloaded document. For an element with child elements, only the first child's text comes
        ''' back.
        ''' </summary>
        Public Function GetElementValue(ByVal strNodePath As String, ByVal strName As String, Optional ByVal intPosition As Integer = 0) As String
            Try
                Dim xElement As XmlNode = XDoc.SelectNodes(strNodePath & "/" & strName)(intPosition)

                If Not IsNothing(xElement) Then
                    Return xElement.FirstChild.InnerText
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Function GetAttribute(ByVal strNodePath As String, ByVal strName As String, Optional ByVal intPosition As Integer = 0) As String
            Try
                ' Reads the named attribute of the node at intPosition among the matches of
                ' strNodePath. A missing node, a missing attribute or an unloaded document all
                ' give Nothing.
                Dim xAtt As XmlNode = XDoc.SelectNodes(strNodePath)(intPosition).Attributes.GetNamedItem(strName)

                If Not IsNothing(xAtt) Then
                    Return xAtt.InnerText
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns the position, among the matches of strNodePath/strName, of the first match whose
        ''' full text equals strValue, compared exactly; i starts at its default of 0.
        ''' </summary>
        Public Function GetIndexOfElement(ByVal strNodePath As String, ByVal strName As String, ByVal strValue As String) As Integer
            Dim xNodeList As XmlNodeList = XDoc.SelectNodes(strNodePath & "/" & strName)
            Dim i As Integer
            Dim xElement As XmlElement

            For Each xElement In xNodeList
                If xElement.InnerText = strValue Then
                    Return i
                End If

                i += 1
            Next

            Return -1
        End Function

        Public Function GetCountElements(ByVal strNodePath As String, ByVal strName As String) As Integer
            Return XDoc.SelectNodes(strNodePath & "/" & strName).Count
        End Function

        Public Function GetListElements(ByVal strNodePath As String) As XmlNodeList
            Return XDoc.SelectNodes(strNodePath)
        End Function

        ''' <summary>
        ''' The Try turns an unloaded document, with XDoc Nothing, into a Nothing result.
        ''' </summary>
        Public Function GetRootElement() As XmlElement
            Try
                Return XDoc.DocumentElement
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Starts a new empty document. CloseFile instead leaves XDoc Nothing, after which calls
        ''' behave as after a failed load.
        ''' </summary>
        Public Sub Clear()
            XDoc = New XmlDocument()
        End Sub

        Public Function GetXMLDocument() As XmlDocument
            Return XDoc
        End Function

    End Class

#End Region

End Module
