Imports System.Xml.Serialization

Namespace SCT
#Region " Types du schéma pain.001.001.02 utilisés par la lecture et le filtrage des remises SCT "
    ' Seuls les éléments des fichiers SEPA (guide EPC) sont repris, dans l'ordre du schéma : la remise
    ' relue puis réécrite par Filtrage_Fichier_SEPA garde ainsi son contenu.

    Friend Module Declarations_pain_001_001_02
        ''' <summary>
        ''' NS is the target namespace given to every XmlType in this region. Each element the
        ''' serializer reads or writes for these classes is qualified by it, and elements in any
        ''' other namespace are not matched to these members.
        ''' </summary>
        Public Const NS As String = "urn:iso:std:iso:20022:tech:xsd:pain.001.001.02"
    End Module

    Public Enum Grouping1Code
        SNGL
        GRPD
        MIXD
    End Enum

    ''' <summary>
    ''' XmlSerializer reads and writes these codes by member name, so the text SALA maps to SALA. A
    ''' code not listed here makes deserialization fail.
    ''' </summary>
    Public Enum PaymentCategoryPurpose1Code
        CORT
        SALA
        TREA
        CASH
        DIVI
        GOVT
        INTE
        LOAN
        PENS
        SECU
        SSBE
        SUPP
        TAXS
        TRAD
        VATX
        HEDG
        INTC
        WHLD
    End Enum

    <XmlType([Namespace]:=NS)> Public Class PostalAddress1
        Public AdrTp As String
        ''' <summary>
        ''' There is no array wrapper, so each address line is its own AdrLine element directly
        ''' under the address. A null array writes none.
        ''' </summary>
        <XmlElement("AdrLine")> Public AdrLine As String()
        Public StrtNm As String
        Public BldgNb As String
        Public PstCd As String
        Public TwnNm As String
        Public CtrySubDvsn As String
        Public Ctry As String
    End Class

    ''' <summary>Choix OrgId (une) ou PrvtId (une à quatre) : chaque élément lu est un objet de Items.</summary>
    <XmlType([Namespace]:=NS)> Public Class Party2Choice
        ''' <summary>
        ''' On reading, the element name picks the class. On writing, the runtime class of each
        ''' entry picks the element name, so an entry of any other class cannot be serialized.
        ''' </summary>
        <XmlElement("OrgId", GetType(OrganisationIdentification2)), XmlElement("PrvtId", GetType(PersonIdentification3))>
        Public Items As Object()
    End Class

    <XmlType([Namespace]:=NS)> Public Class OrganisationIdentification2
        Public BIC As String
        Public IBEI As String
        Public BEI As String
        Public EANGLN As String
        Public USCHU As String
        Public DUNS As String
        Public BkPtyId As String
        Public TaxIdNb As String
        Public PrtryId As GenericIdentification3
    End Class

    <XmlType([Namespace]:=NS)> Public Class GenericIdentification3
        Public Id As String
        Public Issr As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class PersonIdentification3
        ''' <summary>
        ''' This is the same choice mechanism with a single slot: DtAndPlcOfBirth yields a
        ''' DateAndPlaceOfBirth, OthrId yields a GenericIdentification4, and Nothing writes neither
        ''' element.
        ''' </summary>
        <XmlElement("DtAndPlcOfBirth", GetType(DateAndPlaceOfBirth)), XmlElement("OthrId", GetType(GenericIdentification4))>
        Public Item As Object
        Public Issr As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class DateAndPlaceOfBirth
        ''' <summary>
        ''' DataType date keeps only the calendar day, written as yyyy-MM-dd, so any time part of
        ''' the Date is dropped on writing.
        ''' </summary>
        <XmlElement(DataType:="date")> Public BirthDt As Date
        Public PrvcOfBirth As String
        Public CityOfBirth As String
        Public CtryOfBirth As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class GenericIdentification4
        Public Id As String
        Public IdTp As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class BranchAndFinancialInstitutionIdentification3
        Public FinInstnId As FinancialInstitutionIdentification5Choice
    End Class

    ''' <summary>Choix : le BIC (String) ou un identifiant propriétaire (GenericIdentification3).</summary>
    <XmlType([Namespace]:=NS)> Public Class FinancialInstitutionIdentification5Choice
        <XmlElement("BIC", GetType(String)), XmlElement("PrtryId", GetType(GenericIdentification3))>
        Public Item As Object
    End Class

    ''' <summary>Item porte l'IBAN du compte.</summary>
    <XmlType([Namespace]:=NS)> Public Class AccountIdentification3Choice
        ''' <summary>
        ''' IBAN is the only form this choice can carry. When Item is Nothing, the enclosing element
        ''' (Id in CashAccount7) is written empty.
        ''' </summary>
        <XmlElement("IBAN")> Public Item As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class CashAccount7
        Public Id As AccountIdentification3Choice
        Public Ccy As String
        Public Nm As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class PaymentInstructionInformation1
        Public PmtInfId As String
        Public PmtMtd As String
        Public PmtTpInf As PaymentTypeInformation1
        ''' <summary>
        ''' Date is a value type with no Specified flag, so ReqdExctnDt is always written. A lot
        ''' never given a date goes out as 0001-01-01.
        ''' </summary>
        <XmlElement(DataType:="date")> Public ReqdExctnDt As Date
        Public Dbtr As PartyIdentification8
        Public DbtrAcct As CashAccount7
        Public DbtrAgt As BranchAndFinancialInstitutionIdentification3
        Public UltmtDbtr As PartyIdentification8
        Public ChrgBr As String
        ''' <summary>
        ''' Transactions are flattened into repeated CdtTrfTxInf elements after ChrgBr, with no
        ''' wrapper element around them.
        ''' </summary>
        <XmlElement("CdtTrfTxInf")> Public CdtTrfTxInf As CreditTransferTransactionInformation1()
    End Class

    <XmlType([Namespace]:=NS)> Public Class PaymentTypeInformation1
        Public InstrPrty As String
        Public SvcLvl As CodeOuProprietaire
        Public LclInstrm As CodeOuProprietaire
        Public CtgyPurp As PaymentCategoryPurpose1Code
        ''' <summary>
        ''' XmlSerializer pairs this flag with CtgyPurp. It is set True when a CtgyPurp element is
        ''' read, and CtgyPurp is written only while it is True, so the default value CORT (0) is
        ''' never emitted unless asked for.
        ''' </summary>
        <XmlIgnore()> Public CtgyPurpSpecified As Boolean
    End Class

    ''' <summary>Choix Cd / Prtry (ServiceLevel1Choice, LocalInstrument1Choice, Purpose1Choice) : seul le membre renseigné est écrit.</summary>
    <XmlType([Namespace]:=NS)> Public Class CodeOuProprietaire
        Public Cd As String
        Public Prtry As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class CreditTransferTransactionInformation1
        Public PmtId As PaymentIdentification1
        Public PmtTpInf As PaymentTypeInformation1
        Public Amt As AmountType2Choice
        Public ChrgBr As String
        Public UltmtDbtr As PartyIdentification8
        Public CdtrAgt As BranchAndFinancialInstitutionIdentification3
        Public Cdtr As PartyIdentification8
        Public CdtrAcct As CashAccount7
        Public UltmtCdtr As PartyIdentification8
        Public Purp As CodeOuProprietaire
        ''' <summary>
        ''' Regulatory reports repeat as flat RgltryRptg elements, written between Purp and RmtInf.
        ''' </summary>
        <XmlElement("RgltryRptg")> Public RgltryRptg As RegulatoryReporting2()
        Public RmtInf As RemittanceInformation1
    End Class

    <XmlType([Namespace]:=NS)> Public Class PaymentIdentification1
        Public InstrId As String
        Public EndToEndId As String
    End Class

    ''' <summary>Choix : InstdAmt ou EqvtAmt.</summary>
    <XmlType([Namespace]:=NS)> Public Class AmountType2Choice
        <XmlElement("InstdAmt", GetType(CurrencyAndAmount)), XmlElement("EqvtAmt", GetType(EquivalentAmount))>
        Public Item As Object
    End Class

    <XmlType([Namespace]:=NS)> Public Class CurrencyAndAmount
        ''' <summary>
        ''' The currency goes in the Ccy attribute and the amount in the element text. For example,
        ''' Ccy "EUR" with Value 12.5 used as InstdAmt gives &lt;InstdAmt
        ''' Ccy="EUR"&gt;12.5&lt;/InstdAmt&gt;, with the decimal written in invariant form using a
        ''' dot as separator.
        ''' </summary>
        <XmlAttribute()> Public Ccy As String
        <XmlText()> Public Value As Decimal
    End Class

    <XmlType([Namespace]:=NS)> Public Class EquivalentAmount
        Public Amt As CurrencyAndAmount
        Public CcyOfTrf As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class RegulatoryReporting2
        Public DbtCdtRptgInd As String
        Public RgltryDtls As StructuredRegulatoryReporting2
    End Class

    <XmlType([Namespace]:=NS)> Public Class StructuredRegulatoryReporting2
        Public Cd As String
        Public Amt As CurrencyAndAmount
        Public Inf As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class RemittanceInformation1
        ''' <summary>
        ''' Both arrays are flat. Ustrd is declared first, so every Ustrd line is written before any
        ''' Strd block, whatever order they were read in.
        ''' </summary>
        <XmlElement("Ustrd")> Public Ustrd As String()
        <XmlElement("Strd")> Public Strd As StructuredRemittanceInformation6()
    End Class

    <XmlType([Namespace]:=NS)> Public Class StructuredRemittanceInformation6
        Public CdtrRefInf As CreditorReferenceInformation1
    End Class

    <XmlType([Namespace]:=NS)> Public Class CreditorReferenceInformation1
        Public CdtrRefTp As CreditorReferenceType1
        Public CdtrRef As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class CreditorReferenceType1
        Public Cd As String
        Public Prtry As String
        Public Issr As String
    End Class
#End Region
End Namespace
