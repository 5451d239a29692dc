' Deserializes credit-transfer XML files from disk into the SCT.Document or SCTv4.Document object
' models with XmlSerializer. Both readers report failure by returning Nothing and writing the
' exception text into their optional ByRef message, so callers test the result instead of
' catching. LireXML only loads a file into a throwaway XmlDocument and raises an alert when that
' fails.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports GestionDesErreurs
Imports SoldeLia.GestionDesVirements.CompteARebourner
Imports GestionDesFichiers
Imports SoldeLia.ClassTDTransmission
Imports SoldeLia.LCR.LCR
Imports SoldeLia.LCR
Imports SoldeLia.SCT
Imports SoldeLia.SCT.PainV03

Module CreditTransfert
    Private strNomFichierRemise As String
    Private intNumEnregistrement As Integer = 1
    Private dblTotalRemise As Double = 0
    Private objTableSWIFT As New DataTable
    Private strSociete As String = ""
    Private strDomiciliation As String = ""
    Private strBeneficiaire As String = ""
    Private strBanque As String = ""
    Private strCompte As String = ""
    Private strRepere As String = ""
    Private strCompteRendu As String = ""

    ''' <summary>
    ''' The DOM is dropped at the end, so the only visible effect is the alert. It is raised with
    ''' code 8425, the path and the exception text when the file cannot be opened or is not
    ''' well-formed XML.
    ''' </summary>
    Public Sub LireXML(ByVal strFilePath As String)
        Dim objTextReader As XmlTextReader = Nothing
        Dim objDOMDocument As New XmlDocument
        Try
            objTextReader = New XmlTextReader(strFilePath)
            ' With no resolver the reader does not fetch external DTDs or entities referenced by
            ' the file; every reader in this module does the same.
            objTextReader.XmlResolver = Nothing
            objDOMDocument.Load(objTextReader)
        Catch ex As Exception
            AlerteAfficherMessage(8425, strFilePath, ex.Message, "")
        Finally
            If Not objTextReader Is Nothing Then
                objTextReader.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' permet de déserialiser un fichier sdct de format SCT
    ''' </summary>
    ''' <param name="strMsgErreur">message d'erreur (forcement optionnel)</param>
    Public Function DeserialiserXMLCreditTransfert(ByRef FichierRemise As GestionFichier, ByVal strFilePath As String, Optional ByRef strMsgErreur As String = Nothing) As SCT.Document
        ' On any exception strMsgErreur gets its message and Nothing is returned. On success the
        ' argument is left as the caller passed it, so a reused variable must be cleared first.
        Dim objFileStream As FileStream = Nothing
        Dim objTextReader As XmlTextReader = Nothing
        Dim objXmlSerializer As XmlSerializer = Nothing
        Dim objDocument As SCT.Document = Nothing

        Try
            objXmlSerializer = New XmlSerializer(GetType(SCT.Document))
            objFileStream = New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
            objTextReader = New XmlTextReader(objFileStream)
            objTextReader.XmlResolver = Nothing
            ' A root element that does not match SCT.Document makes Deserialize throw, which ends
            ' up as the message rather than a partial object.
            objDocument = objXmlSerializer.Deserialize(objTextReader)
        Catch ex As Exception
            strMsgErreur = ex.Message
        Finally
            If Not objTextReader Is Nothing Then
                objTextReader.Close()
            End If

            If Not objFileStream Is Nothing Then
                objFileStream.Close()
            End If
        End Try
        Return objDocument
    End Function
    ''' <summary>
    ''' permet de déserialiser un fichier sdct de type SCTv4 versus R11S
    ''' </summary>
    ''' <param name="strMsgErreur">message d'erreur (forcement optionnel)</param>
    Public Function DeserialiserXMLCreditTransferSCTv4(ByVal strFilePath As String, Optional ByRef strMsgErreur As String = Nothing) As SCTv4.Document
        Dim objFileStream As FileStream = Nothing
        Dim objTextReader As XmlTextReader = Nothing
        Dim objXmlSerializer As XmlSerializer = Nothing
        Dim objDocument As SoldeLia.SCTv4.Document = Nothing

        Try
            objXmlSerializer = New XmlSerializer(GetType(SCTv4.Document))
            objFileStream = New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
            objTextReader = New XmlTextReader(objFileStream)
            objTextReader.XmlResolver = Nothing
            objDocument = objXmlSerializer.Deserialize(objTextReader)
        Catch ex As Exception
            strMsgErreur = ex.Message
        Finally
            If Not objTextReader Is Nothing Then
                objTextReader.Close()
            End If

            If Not objFileStream Is Nothing Then
                objFileStream.Close()
            End If
        End Try
        Return objDocument
    End Function

End Module
