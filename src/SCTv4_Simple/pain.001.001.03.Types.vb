Imports System.Xml.Serialization

Namespace SCTv4_Simple
#Region " Types simples du schéma pain.001.001.03 "
    ' Éléments des remises SEPA (guide EPC) dans l'ordre du schéma ; les types déjà présents dans ce
    ' dossier (PostalAddress6, Party6Choice, CashAccount16, Cheque6, TaxRecord1...) sont repris tels quels.

    Friend Module Declarations_pain_001_001_03
        ''' <summary>
        ''' NS is the pain.001.001.03 namespace given to every XmlType in this region. Elements read
        ''' or written for these classes must be qualified by it.
        ''' </summary>
        Public Const NS As String = "urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"
    End Module

    ''' <summary>
    ''' These enum codes are read and written by member name, so text outside the listed names makes
    ''' deserialization fail.
    ''' </summary>
    Public Enum AddressType2Code
        ADDR
        PBOX
        HOME
        BIZZ
        MLTO
        DLVY
    End Enum

    Public Enum ChequeType2Code
        CCHQ
        CCCH
        BCHQ
        DRFT
        ELDR
    End Enum

    Public Enum ChequeDelivery1Code
        MLDB
        MLCD
        MLFA
        CRDB
        CRCD
        CRFA
        PUDB
        PUCD
        PUFA
        RGDB
        RGCD
        RGFA
    End Enum

    Public Enum Priority2Code
        HIGH
        NORM
    End Enum

    Public Enum RemittanceLocationMethod2Code
        FAXI
        EDIC
        URID
        EMAL
        POST
        SMSM
    End Enum

    ''' <summary>Choix Cd / Prtry du schéma : seul le membre renseigné est écrit.</summary>
    <XmlType([Namespace]:=NS)> Public Class CodeOuProprietaire
        Public Cd As String
        Public Prtry As String
    End Class
    ''' <summary>
    ''' These subclasses add no members. They give each schema choice type its own XML type name
    ''' while sharing Cd and Prtry, so any field declared with one of them writes the same Cd or
    ''' Prtry child.
    ''' </summary>
    <XmlType([Namespace]:=NS)> Public Class CashAccountType2 : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class AccountSchemeName1Choice : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class OrganisationIdentificationSchemeName1Choice : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class PersonIdentificationSchemeName1Choice : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class Authorisation1Choice : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class CategoryPurpose1Choice : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class Purpose2Choice : Inherits CodeOuProprietaire : End Class

    Public Class MemoFldCollection : Inherits List(Of String) : End Class

    <XmlType([Namespace]:=NS)> Public Class ActiveOrHistoricCurrencyAndAmount
        ''' <summary>
        ''' This follows the same layout as the pain.001.001.02 amount. For example, Ccy "EUR" with
        ''' Value 250 writes Ccy="EUR" as an attribute and 250 as the text of whichever element
        ''' holds it.
        ''' </summary>
        <XmlAttribute()> Public Ccy As String
        <XmlText()> Public Value As Decimal
    End Class

    <XmlType([Namespace]:=NS)> Public Class EquivalentAmount2
        Public Amt As ActiveOrHistoricCurrencyAndAmount
        Public CcyOfTrf As String
    End Class

    ''' <summary>Choix : l'un des deux montants seulement.</summary>
    <XmlType([Namespace]:=NS)> Public Class AmountType3Choice
        ''' <summary>
        ''' Both fields are plain members, and a null one is omitted. The choice therefore holds
        ''' only while the caller fills exactly one; filling both writes InstdAmt followed by
        ''' EqvtAmt.
        ''' </summary>
        Public InstdAmt As ActiveOrHistoricCurrencyAndAmount
        Public EqvtAmt As EquivalentAmount2
    End Class

    <XmlType([Namespace]:=NS)> Public Class AccountIdentification4Choice
        ''' <summary>
        ''' This is another two-field choice: IBAN and Othr are each written when non-null, so the
        ''' schema choice holds only while one of them stays Nothing.
        ''' </summary>
        Public IBAN As String
        Public Othr As GenericAccountIdentification1
    End Class

    <XmlType([Namespace]:=NS)> Public Class GenericAccountIdentification1
        Public Id As String
        Public SchmeNm As AccountSchemeName1Choice
        Public Issr As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class NameAndAddress10
        Public Nm As String
        Public Adr As PostalAddress6
    End Class

    <XmlType([Namespace]:=NS)> Public Class OrganisationIdentification4
        Public BICOrBEI As String
        ''' <summary>
        ''' Each Othr element read adds an entry to the list, and every entry is written back as a
        ''' repeated Othr element after BICOrBEI.
        ''' </summary>
        <XmlElement("Othr")> Public OthrCollection As List(Of GenericOrganisationIdentification1)
    End Class

    <XmlType([Namespace]:=NS)> Public Class PersonIdentification5
        Public DtAndPlcOfBirth As DateAndPlaceOfBirth
        ''' <summary>
        ''' Entries of this SCTv4 collection are written as repeated Othr elements of type
        ''' GenericPersonIdentification1, after DtAndPlcOfBirth.
        ''' </summary>
        <XmlElement("Othr", GetType(GenericPersonIdentification1))> Public OthrCollection As SCTv4.GenericPersonIdentification1Collection
    End Class

    <XmlType([Namespace]:=NS)> Public Class PartyIdentification32
        Public Nm As String
        Public PstlAdr As PostalAddress6
        Public Id As Party6Choice
        Public CtryOfRes As String
        ''' <summary>Vrai quand la partie porte un identifiant (Id).</summary>
        <XmlIgnore()> Public ReadOnly Property objIdpecified As Boolean
            Get
                Return Id IsNot Nothing
            End Get
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class BranchAndFinancialInstitutionIdentification4
        Public FinInstnId As FinancialInstitutionIdentification7
        Public BrnchId As BranchData2
    End Class

    <XmlType([Namespace]:=NS)> Public Class FinancialInstitutionIdentification7
        Public BIC As String
        Public Nm As String
        Public PstlAdr As PostalAddress6
    End Class

    <XmlType([Namespace]:=NS)> Public Class PaymentIdentification1
        Public InstrId As String
        Public EndToEndId As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class PaymentTypeInformation19
        ''' <summary>
        ''' InstrPrty is plain text, so the Priority2Code enum does not constrain it, and any string
        ''' is written as given.
        ''' </summary>
        Public InstrPrty As String
        Public SvcLvl As ServiceLevel8Choice
        Public LclInstrm As LocalInstrument2Choice
        Public CtgyPurp As CategoryPurpose1Choice
    End Class

    <XmlType([Namespace]:=NS)> Public Class DocumentAdjustment1
        Public Amt As ActiveOrHistoricCurrencyAndAmount
        Public CdtDbtInd As String
        Public Rsn As String
        Public AddtlInf As String
    End Class

    ''' <summary>Types des informations fiscales (TaxRecord1) : aucun élément n'est repris.</summary>
    <XmlType([Namespace]:=NS)> Public Class TaxPeriod1 : End Class
    <XmlType([Namespace]:=NS)> Public Class TaxAmount1 : End Class
    <XmlType([Namespace]:=NS)> Public Class TaxRecordDetails1 : End Class

    <XmlType([Namespace]:=NS)> Public Class RegulatoryAuthority2
        Public Nm As String
        Public Ctry As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class StructuredRegulatoryReporting3
        Public Tp As String
        <XmlElement(DataType:="date")> Public Dt As Date
        ''' <summary>
        ''' Dt is written (date only) only while DtSpecified is True, and XmlSerializer sets the
        ''' flag when a Dt element is read.
        ''' </summary>
        <XmlIgnore()> Public DtSpecified As Boolean
        Public Ctry As String
        Public Cd As String
        Public Amt As ActiveOrHistoricCurrencyAndAmount
        ''' <summary>
        ''' Each information line is its own Inf element, written after Amt.
        ''' </summary>
        <XmlElement("Inf")> Public Inf As String()
    End Class

    <XmlType([Namespace]:=NS)> Public Class RegulatoryReporting3
        Public DbtCdtRptgInd As String
        Public Authrty As RegulatoryAuthority2
        ''' <summary>
        ''' Details repeat as flat Dtls elements, written after Authrty.
        ''' </summary>
        <XmlElement("Dtls")> Public DtlsCollection As List(Of StructuredRegulatoryReporting3)
    End Class

    <XmlType([Namespace]:=NS)> Public Class CreditorReferenceType2
        ''' <summary>
        ''' The code or proprietary value sits inside a CdOrPrtry element one level below Tp. In the
        ''' pain.001.001.02 reference type, by contrast, Cd and Prtry sit directly under the type.
        ''' </summary>
        Public CdOrPrtry As CodeOuProprietaire
        Public Issr As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class CreditorReferenceInformation2
        Public Tp As CreditorReferenceType2
        Public Ref As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class StructuredRemittanceInformation7
        Public RfrdDocAmt As RemittanceAmount1
        Public CdtrRefInf As CreditorReferenceInformation2
        ''' <summary>
        ''' Additional remittance lines repeat as AddtlRmtInf elements after CdtrRefInf.
        ''' </summary>
        <XmlElement("AddtlRmtInf")> Public AddtlRmtInf As String()
    End Class

    <XmlType([Namespace]:=NS)> Public Class RemittanceInformation5
        <XmlElement("Ustrd")> Public UstrdCollection As List(Of String)
        ''' <summary>
        ''' Both sequences are flat. All Ustrd lines are written before any Strd block because Ustrd
        ''' is declared first.
        ''' </summary>
        <XmlElement("Strd", GetType(StructuredRemittanceInformation7))> Public StrdCollection As SCTv4.StructuredRemittanceInformation7Collection
    End Class
#End Region
End Namespace
