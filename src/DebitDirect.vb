' Deserializes direct-debit (SDD) XML files and keeps per-mandate bookkeeping.
' DeserialiserXMLDebitDirect follows the same pattern as the credit-transfer readers:
' XmlSerializer maps the file onto SDD.Document, and on any failure the caller gets Nothing plus
' the exception text. LireXML only tries a DOM load and alerts on error. MandatUtilise keeps one
' mandate reference with the emission date of its first collection and presence and shift flags,
' and NeedDecalage tells whether an execution date falls within a week of that first emission.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports GestionDesErreurs
Imports SoldeLia.LCR.LCR
Imports SoldeLia.LCR
Imports SoldeLia.SDD
Imports SoldeLia.SDD.PainV02
Imports GestionDesFichiers
Imports SoldeLia.TurboDBAccess

Public Module DebitDirect
    Private strNomFichierRemise As String
    Private intNumEnregistrement As Integer = 1
    Private dblTotalRemise As Double = 0
    Private objTableSWIFT As New DataTable
    Private strSociete As String = ""
    Private strDomiciliation As String = ""
    Private strDESTINATAIRE As String = ""
    Private strBanque As String = ""
    Private strCompte As String = ""
    Private strRepere As String = ""
    Private strCompteRendu As String = ""
    Private mblnRepereIncomplet As Boolean = False


    Private listeSocietesSDDCompliant As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Same check as CreditTransfert.LireXML: the loaded DOM is discarded and only a load failure
    ''' has an effect, through the alert.
    ''' </summary>
    Public Sub LireXML(ByVal strFilePath As String)
        Dim objTextReader As XmlTextReader = Nothing
        Dim objDOMDocument As New XmlDocument
        Try
            objTextReader = New XmlTextReader(strFilePath)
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

    'Classe utilisée pour stocker et vérifier la présence des XML issus du schéma sdd non sdd compliant
    Public Class MandatUtilise
        Private strRefMandat As String = Nothing
        Private blnFirstPresent As Boolean = False
        ''' <summary>
        ''' Date.MinValue stands for an unknown first emission; NeedDecalage then sees a gap of
        ''' thousands of years and returns False.
        ''' </summary>
        Private dtEmissionFirst As DateTime = Date.MinValue
        Private blnRcurPresent As Boolean = False
        Private blnDecalage As Boolean = False 'Permet de savoir si l'on a décalé ou non la date d'échéance dans le cas d'un mandat FIRST

        ''' <summary>
        ''' The constructors set values through the properties and only for the arguments they take,
        ''' so RcurPresent and DecalageDateExecution always start False.
        ''' </summary>
        Sub New(ByVal strRefMandat As String)
            ReferenceMandat = strRefMandat
        End Sub

        Sub New(ByVal strRefMandat As String, ByVal dtEmissionFirst As Date)
            ReferenceMandat = strRefMandat
            DateEmissionFirst = dtEmissionFirst
        End Sub

        Sub New(ByVal strRefMandat As String, ByVal dtEmissionFirst As Date, ByVal blnFirstPresent As Boolean)
            ReferenceMandat = strRefMandat
            DateEmissionFirst = dtEmissionFirst
            FirstPresent = blnFirstPresent
        End Sub

        Property ReferenceMandat As String
            Get
                Return Me.strRefMandat
            End Get
            Set(ByVal value As String)
                Me.strRefMandat = value
            End Set
        End Property

        Property FirstPresent As Boolean
            Get
                Return Me.blnFirstPresent
            End Get
            Set(ByVal value As Boolean)
                Me.blnFirstPresent = value
            End Set
        End Property

        Property DateEmissionFirst As Date
            Get
                Return Me.dtEmissionFirst
            End Get
            Set(ByVal value As Date)
                Me.dtEmissionFirst = value
            End Set
        End Property

        Property RcurPresent As Boolean
            Get
                Return Me.blnRcurPresent
            End Get
            Set(ByVal value As Boolean)
                Me.blnRcurPresent = value
            End Set
        End Property

        Property DecalageDateExecution As Boolean
            Get
                Return Me.blnDecalage
            End Get
            Set(ByVal value As Boolean)
                Me.blnDecalage = value
            End Set
        End Property

        Function NeedDecalage(ByVal dtExecution As Date) As Boolean
            ' The absolute gap counts, so an execution before or after the first emission is
            ' treated alike. Fractional days matter: a gap of 6.5 days gives True, while exactly 7
            ' days gives False because the test is strict.
            Return Math.Abs((Me.dtEmissionFirst - dtExecution).TotalDays) < 7
        End Function

    End Class

    Public Function DeserialiserXMLDebitDirect(ByVal FichierRemise As GestionFichier, ByVal strFilePath As String, Optional ByRef strMessageException As String = Nothing) As SDD.Document
        Dim objFileStream As FileStream = Nothing
        Dim objTextReader As XmlTextReader = Nothing
        Dim objXmlSerializer As XmlSerializer = Nothing
        Dim objDocument As SDD.Document = Nothing

        Try
            objXmlSerializer = New XmlSerializer(GetType(SDD.Document))
            objFileStream = New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
            objTextReader = New XmlTextReader(objFileStream)
            ' Clearing the resolver keeps the reader from fetching external DTDs or entities named
            ' in the file.
            objTextReader.XmlResolver = Nothing
            objDocument = objXmlSerializer.Deserialize(objTextReader)
        Catch ex As Exception
            ' On failure the exception text goes here and Nothing is returned; a successful call
            ' leaves the argument untouched.
            strMessageException = ex.Message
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
