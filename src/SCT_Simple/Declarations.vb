' Declares the XML-serialization shape of a pain.001.001.02 payment initiation document, a record
' of three strings that can be compared for equality, and module-level shared state. XmlSerializer
' walks Document into pain00100102, then into the group header and the payment information array.
' The Specified booleans decide whether optional value fields are written. The module fields are
' global and start as Nothing, so readers must handle the unset case.
Imports Microsoft.VisualBasic

Namespace SCT
#Region " ESPACE DE NOM-schema symétrique pain.001.001.02 "
    ''' <remarks>
    ''' Document XSD original : pain.001.001.02.xsd
    ''' Voir aussi : Risque de chargement des classes "XML" en mode "Réflexion", au moindre appel de la classe XmlSerializer...
    ''' </remarks>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.02")> _
    <System.Xml.Serialization.XmlRootAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.02", IsNullable:=False)> _
    Public Class Document

        ''' <summary>
        ''' Maps this child to the dotted element name pain.001.001.02, which cannot be a VB
        ''' identifier.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("pain.001.001.02")> _
        Public pain00100102 As pain00100102

    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.02", TypeName:="pain.001.001.02")> _
    Public Class pain00100102
        Public GrpHdr As GroupHeader1
        ''' <summary>
        ''' XmlElement on an array writes one PmtInf element per item with no wrapping element, and
        ''' a Nothing array writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("PmtInf")> _
        Public PmtInf As PaymentInstructionInformation1()
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.02")> _
    Public Class GroupHeader1
        Public MsgId As String
        Public CreDtTm As Date
        <System.Xml.Serialization.XmlElementAttribute("Authstn")> _
        Public Authstn() As String

        Public BtchBookg As Boolean

        ''' <summary>
        ''' By XmlSerializer convention, BtchBookg is written only when this flag is True, so
        ''' setting BtchBookg alone leaves it out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public BtchBookgSpecified As Boolean
        Public NbOfTxs As String
        Public CtrlSum As Decimal

        ''' <summary>
        ''' The same rule applies to CtrlSum: its default of 0 is omitted unless this flag is set.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public CtrlSumSpecified As Boolean
        Public Grpg As Grouping1Code
        Public InitgPty As PartyIdentification8
        Public FwdgAgt As BranchAndFinancialInstitutionIdentification3
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.02")> _
    Public Class PartyIdentification8
        Public Nm As String
        Public PstlAdr As PostalAddress1
        Public Id As Party2Choice
        Public CtryOfRes As String
    End Class
#End Region
End Namespace

''' <summary>
''' Sauvegarde le triplet RIB/Compte/Repère
'''             Listing des caractères autorisés :   [&'"+-,./0-9:?A-Z#a-z]  (voir fonction "StrCarValid"  )
''' </summary>
Public Class ClsTripletRepere
    Implements IEquatable(Of ClsTripletRepere)

    Public ID_BENEF_DEST As String
    Public DOMICILIATION_CODE As String
    Public REPERE As String

    Sub New()

    End Sub

    Function Equals(ByVal other As ClsTripletRepere) As Boolean Implements System.IEquatable(Of SoldeLia.ClsTripletRepere).Equals
        ' Uses VB string equality, where Nothing and an empty string compare equal, and requires
        ' all three fields to match.
        If (ID_BENEF_DEST = other.ID_BENEF_DEST) And (DOMICILIATION_CODE = other.DOMICILIATION_CODE) And (REPERE = other.REPERE) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class

#Region " Classe principale "

Public Module DeclarationsContenuFichier

    'Schemas
    Public Const SchemaVersion As String = "1.0"

    Public GDataView_Info_Compte As DataView = Nothing
    ''' <summary>
    ''' Starts as Nothing, a third state distinct from True and False that callers must check with
    ''' HasValue before reading Value.
    ''' </summary>
    Public gblnActivationControleListeBlanche As Nullable(Of Boolean) = Nothing


End Module

#End Region
