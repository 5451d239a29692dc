' Removes a leading UTF-8 byte order mark (EF BB BF) from a file. It copies the file in
' 1,000,000-byte chunks to a ".tmp" file in the application's Log folder, drops the first three
' bytes, and then puts the copy in place of the source. Filtrage_BOM calls StartWithBOM as a first
' check, reads the "FiltrageBOM" key of bp_etew.ini (default "1") as an on/off switch, and calls
' IsBOM on the first chunk. A private routine copies a text file block by block into a
' Default-encoded file with every CR and LF removed.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports System.IO
Imports System.Windows.Forms
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports System.Text

Partial Public Module Transmission


#Region "FILTRE_BOM"


#Region "FILTRE_BOM"

    'ajout de la suppression du caractère BOM EF BB BF
    Public Function Filtrage_BOM(ByVal Fic_source As String) As Boolean
        'caractères BOM existants
        If StartWithBOM(Fic_source) = True Then

            Dim bReadFile As FileStream = Nothing
            Dim bWriteFile As FileStream = Nothing
            Dim FicDest As String

            ' The temp file goes in the Log folder, which the next step creates if it is missing,
            ' before any stream is opened on it.
            FicDest = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Log\") & System.IO.Path.GetFileName(Fic_source) & ".tmp"
            Try
                If Directory.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Log")) = False Then
                    Call Directory.CreateDirectory(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Log"))
                End If

                ' Any value other than "1" returns False before either file is opened. False is
                ' also the result when StartWithBOM finds no mark, because that branch sets no
                ' return value.
                If LireFichierINI(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "bp_etew.ini"), "GENERAL", "FiltrageBOM", "1") <> "1" Then Return False

                Dim iChunkSize As Integer = 1000000
                Dim iReadCount As Integer
                bReadFile = New FileStream(Fic_source, FileMode.Open, FileAccess.Read)
                bWriteFile = New FileStream(FicDest, FileMode.Create)
                ' This is the ceiling of length over chunk size: 2,500,000 bytes gives Int(2.5) +
                ' 1 = 3 passes, and exactly 2,000,000 bytes gives 2 + 0 = 2.
                Dim iNbITeration As Integer = Int(bReadFile.Length / iChunkSize) + IIf(bReadFile.Length Mod iChunkSize = 0, 0, 1)
                Dim bFFBFNotOK As Boolean = False
                For i As Integer = 0 To iNbITeration - 1
                    ' Data buffer 
                    Dim bData() As Byte = New Byte((iChunkSize) - 1) {}

                    ' Read file
                    iReadCount = bReadFile.Read(bData, 0, iChunkSize)   ' Read file
                    ' On the last, shorter read the buffer is trimmed, so only the bytes actually
                    ' read are written and not the zero padding.
                    If iReadCount <> iChunkSize Then ReDim Preserve bData(iReadCount - 1)

                    ' écriture du fichier
                    If i = 0 AndAlso IsBOM(bData) = True Then
                        ' Only the first chunk can hold the mark, and this flag records that the
                        ' copy differs from the source.
                        bFFBFNotOK = True
                        ' Writing from offset 3 drops EF BB BF, and everything after it is copied
                        ' unchanged.
                        bWriteFile.Write(bData, 3, bData.Length - 3)     ' Write in new file
                    Else
                        bWriteFile.Write(bData, 0, bData.Length)     ' Write in new file
                    End If
                Next
                ' Both streams must be closed before the delete and move below, because those need
                ' the files released.
                bReadFile.Close()
                bWriteFile.Close()
                ' The source is replaced only when bytes were removed; otherwise the identical
                ' copy is thrown away.
                If bFFBFNotOK = True Then
                    File.Delete(Fic_source)
                    File.Move(FicDest, Fic_source)
                Else
                    File.Delete(FicDest)
                End If
                Return True
            Catch ex As Exception
                ' On failure, any open streams are closed and the partial temp file is deleted.
                Call Ecrit_Log_Exception("Filtrage du fichier" & ex.Message)
                If IsNothing(bReadFile) = False Then bReadFile.Close()
                If IsNothing(bWriteFile) = False Then bWriteFile.Close()
                If File.Exists(FicDest) Then File.Delete(FicDest)
                Return False
            End Try
        Else
            'pas de caractère
        End If

    End Function

    'test presence EF BB BF
    Public Function IsBOM(ByVal buffer() As Byte) As Boolean
        ' Compares the first three bytes of the buffer with EF BB BF and returns False at the
        ' first mismatch.
        Dim bom(2) As Byte
        bom(0) = CByte(&HEF) 'EF
        bom(1) = CByte(&HBB) 'BB
        bom(2) = CByte(&HBF) 'BF
        For i As Integer = 0 To 2
            If buffer(i) <> bom(i) Then Return False
        Next
        Return True
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Reads the source in blocks of up to 1,000,000 characters and writes each block with its line
    ''' breaks removed, so the output is a single line.
    ''' </summary>
    Private Sub CreationFichierAccesDirectTampon(ByVal filename As String, ByVal filenameDest As String)
        Dim sr As StreamReader
        Dim sw As StreamWriter

        Dim FileTaille As Long
        Dim FileInfoAccesDirect As FileInfo
        Dim iReadLengthMax As Integer = 1000000
        Dim iNumberOfBlocs As Integer

        Try
            sr = New StreamReader(filename, False)
            sw = New StreamWriter(filenameDest, False, System.Text.Encoding.Default)

            'ouverture fichier source avec objet file 
            FileInfoAccesDirect = My.Computer.FileSystem.GetFileInfo(filename)

            'lecture taille fichier et calcul nb iterations
            FileTaille = FileInfoAccesDirect.Length
            ' For example, 2,300,000 bytes gives CInt(3.3) = 3 blocks.
            iNumberOfBlocs = CInt((FileTaille / iReadLengthMax) + 1)

            'traitement données fichier
            Dim iCount As Integer = 0
            For i As Integer = 1 To iNumberOfBlocs
                ' The last block reads only the remainder: 2,300,000 Mod 1,000,000 = 300,000.
                If i = iNumberOfBlocs Then iReadLengthMax = FileTaille Mod iReadLengthMax
                Dim y As Char()

                ReDim y(iReadLengthMax - 1)
                iCount = sr.ReadBlock(y, 0, iReadLengthMax)

                Dim aa As String = New String(y, 0, iCount)
                ' CR and LF are removed separately, so a CR-LF pair split across two blocks is
                ' still removed.
                aa = aa.Replace(vbCr, "")
                aa = aa.Replace(vbLf, "")

                sw.Write(aa)
            Next i
        Catch ex As Exception
            AddErreurSev2ToLog("Erreur lors de la création du fichier tampon " & filenameDest & " (function : CreationFichierAccesDirectTampon => " & ex.Message.ToString & ")")
            Try
                If Not (sw Is Nothing) Then sw.Close()
            Catch
            End Try
            ' The writer is closed first so the half-written destination can be deleted; the
            ' Finally block then closes both streams again.
            My.Computer.FileSystem.DeleteFile(filenameDest)
        Finally
            If Not (sr Is Nothing) Then sr.Close()
            If Not (sw Is Nothing) Then sw.Close()
        End Try
    End Sub

End Module
