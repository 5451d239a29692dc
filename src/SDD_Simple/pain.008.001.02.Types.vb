Imports System.Xml.Serialization

Namespace SDD_Simple
#Region " Types simples du schéma pain.008.001.02 "
    ' Éléments des remises de prélèvement SEPA (guide EPC) dans l'ordre du schéma.

    Friend Module Declarations_pain_008_001_02
        ''' <summary>
        ''' Every XmlType attribute in this namespace block points at this constant. All these
        ''' classes therefore serialise in the same XML namespace, and changing the value changes
        ''' the namespace of every element they write.
        ''' </summary>
        Public Const NS As String = "urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"
    End Module

    ''' <summary>Choix Cd / Prtry du schéma : seul le membre renseigné est écrit.</summary>
    <XmlType([Namespace]:=NS)> Public Class CodeOuProprietaire
        ''' <summary>
        ''' Both strings default to Nothing, and XmlSerializer writes a Nothing string as no element
        ''' at all. Nothing in the class stops both members from being set, and in that case both
        ''' elements are written, Cd first and then Prtry.
        ''' </summary>
        Public Cd As String
        Public Prtry As String
    End Class
    ''' <summary>
    ''' The three subclasses add no members. Each gives the shared Cd and Prtry pair its own XML
    ''' type name, while the members and the rule that only filled members are written stay those of
    ''' CodeOuProprietaire.
    ''' </summary>
    <XmlType([Namespace]:=NS)> Public Class CashAccountType2 : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class SchemeNameChoice : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class Authorisation1Choice : Inherits CodeOuProprietaire : End Class

    ''' <summary>
    ''' The currency goes out as an attribute and the amount as the element's text. Value is a
    ''' Decimal with no Specified flag, so an instance always writes a number, and writes 0 when the
    ''' value was never set.
    ''' </summary>
    <XmlType([Namespace]:=NS)> Public Class ActiveOrHistoricCurrencyAndAmount
        <XmlAttribute()> Public Ccy As String
        <XmlText()> Public Value As Decimal
    End Class

    <XmlType([Namespace]:=NS)> Public Class PostalAddress6
        Public AdrTp As String
        Public Dept As String
        Public SubDept As String
        Public StrtNm As String
        Public BldgNb As String
        Public PstCd As String
        Public TwnNm As String
        Public CtrySubDvsn As String
        Public Ctry As String
        ''' <summary>
        ''' XmlElement with GetType(String) writes each string as its own AdrLine element directly
        ''' inside the address, with no wrapper element. The collection is created with the object,
        ''' so it is never Nothing on a new address, and an empty one writes no AdrLine element.
        ''' </summary>
        <XmlElement("AdrLine", GetType(String))> Public AdrLineCollection As New AdrLineCollection
    End Class

    ''' <summary>Identifiant générique (Othr) d'une organisation, d'une personne, d'un compte ou d'un établissement.</summary>
    <XmlType([Namespace]:=NS)> Public Class GenericIdentification
        Public Id As String
        ''' <summary>
        ''' SchmeNm reuses the Cd and Prtry pair through SchemeNameChoice. Leaving it Nothing omits
        ''' the whole SchmeNm element, while Id and Issr are written whenever they are not Nothing.
        ''' </summary>
        Public SchmeNm As SchemeNameChoice
        Public Issr As String
    End Class
    ''' <summary>
    ''' GenericPersonIdentification1 adds nothing to GenericIdentification. It gives person
    ''' identifiers a type of their own with the same three fields.
    ''' </summary>
    <XmlType([Namespace]:=NS)> Public Class GenericPersonIdentification1 : Inherits GenericIdentification : End Class

    <XmlType([Namespace]:=NS)> Public Class DateAndPlaceOfBirth
        ''' <summary>
        ''' DataType "date" writes only the day part, in the form yyyy-MM-dd. BirthDt has no
        ''' Specified flag, so a DateAndPlaceOfBirth object always writes a birth date, and writes
        ''' 0001-01-01 when the value was left at its default.
        ''' </summary>
        <XmlElement(DataType:="date")> Public BirthDt As Date
        Public PrvcOfBirth As String
        Public CityOfBirth As String
        Public CtryOfBirth As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class OrganisationIdentification4
        Public BICOrBEI As String
        ''' <summary>
        ''' The Othr entries are written as repeated Othr elements directly under the organisation
        ''' identifier. The list exists from construction, so callers can add to it without creating
        ''' it first.
        ''' </summary>
        <XmlElement("Othr")> Public OthrCollection As New List(Of GenericIdentification)
    End Class

    <XmlType([Namespace]:=NS)> Public Class PersonIdentification5
        Public DtAndPlcOfBirth As DateAndPlaceOfBirth
        ''' <summary>
        ''' The element type is named explicitly, so each item of the collection is written as an
        ''' Othr element of type GenericPersonIdentification1.
        ''' </summary>
        <XmlElement("Othr", GetType(GenericPersonIdentification1))> Public OthrCollection As New GenericPersonIdentification1Collection
    End Class

    ''' <summary>Choix OrgId / PrvtId ; la lecture de PrvtId le crée (identifiant créancier lu sans test).</summary>
    <XmlType([Namespace]:=NS)> Public Class Party6Choice
        Public OrgId As OrganisationIdentification4
        ''' <summary>
        ''' The serializer reads and writes Obj_PrvtId, and it ignores the PrvtId property. Testing
        ''' Obj_PrvtId for Nothing creates nothing, whereas reading PrvtId creates an empty
        ''' identifier.
        ''' </summary>
        <XmlElement("PrvtId")> Public Obj_PrvtId As PersonIdentification5
        <XmlIgnore()> Public Property PrvtId As PersonIdentification5
            Get
                ' Once the getter has created the object, the serializer sees a non-Nothing
                ' Obj_PrvtId and writes a PrvtId element even if nothing inside it was filled. If
                ' OrgId is also set, both sides of the choice are then written.
                If Obj_PrvtId Is Nothing Then Obj_PrvtId = New PersonIdentification5
                Return Obj_PrvtId
            End Get
            Set(ByVal value As PersonIdentification5)
                ' Assigning Nothing clears the field, so the next serialisation leaves out PrvtId
                ' until the getter is read again.
                Obj_PrvtId = value
            End Set
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class PartyIdentification32
        Public Nm As String
        Public PstlAdr As PostalAddress6
        ''' <summary>
        ''' Obj_Id carries the Id element. The Id property below wraps it with the same
        ''' create-on-read rule as PrvtId, so merely reading Id is enough to make an Id element
        ''' appear in the output.
        ''' </summary>
        <XmlElement("Id")> Public Obj_Id As Party6Choice
        Public CtryOfRes As String
        <XmlIgnore()> Public Property Id As Party6Choice
            Get
                If Obj_Id Is Nothing Then Obj_Id = New Party6Choice
                Return Obj_Id
            End Get
            Set(ByVal value As Party6Choice)
                Obj_Id = value
            End Set
        End Property
        ''' <summary>Vrai quand la partie porte un identifiant (Id).</summary>
        <XmlIgnore()> Public ReadOnly Property blnp6cIdSpecified As Boolean
            Get
                ' The test reads the field Obj_Id and not the Id property, so asking the question
                ' never creates the identifier.
                Return Obj_Id IsNot Nothing
            End Get
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class AccountIdentification4Choice
        Public IBAN As String
        Public Othr As GenericIdentification
    End Class

    <XmlType([Namespace]:=NS)> Public Class CashAccount16
        ''' <summary>
        ''' IBAN and Othr are plain fields. Each one that is not Nothing is written, and nothing
        ''' here limits the account to one of them.
        ''' </summary>
        Public Id As AccountIdentification4Choice
        Public Tp As CashAccountType2
        Public Ccy As String
        Public Nm As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class FinancialInstitutionIdentification7
        Public BIC As String
        Public Nm As String
        Public PstlAdr As PostalAddress6
        Public Othr As GenericIdentification
    End Class

    <XmlType([Namespace]:=NS)> Public Class BranchAndFinancialInstitutionIdentification4
        Public FinInstnId As FinancialInstitutionIdentification7
    End Class

    <XmlType([Namespace]:=NS)> Public Class PaymentIdentification1
        Public InstrId As String
        Public EndToEndId As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class PaymentTypeInformation20
        Public InstrPrty As String
        Public SvcLvl As CodeOuProprietaire
        Public LclInstrm As CodeOuProprietaire
        Public SeqTp As String
        Public CtgyPurp As CodeOuProprietaire
    End Class

    <XmlType([Namespace]:=NS)> Public Class AmendmentInformationDetails6
        Public OrgnlMndtId As String
        Public OrgnlCdtrSchmeId As PartyIdentification32
        Public OrgnlCdtrAgt As BranchAndFinancialInstitutionIdentification4
        Public OrgnlCdtrAgtAcct As CashAccount16
        Public OrgnlDbtr As PartyIdentification32
        Public OrgnlDbtrAcct As CashAccount16
        Public OrgnlDbtrAgt As BranchAndFinancialInstitutionIdentification4
        Public OrgnlDbtrAgtAcct As CashAccount16
        <XmlElement(DataType:="date")> Public OrgnlFnlColltnDt As Date
        ''' <summary>
        ''' XmlSerializer leaves out OrgnlFnlColltnDt while this flag is False, which is its
        ''' default. The date is therefore written only after the flag has been set to True,
        ''' whatever value the date holds.
        ''' </summary>
        <XmlIgnore()> Public OrgnlFnlColltnDtSpecified As Boolean
        Public OrgnlFrqcy As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class MandateRelatedInformation6
        Public MndtId As String
        ''' <summary>
        ''' DtOfSgntr has no Specified flag, so it is always written, and it comes out as 0001-01-01
        ''' if it was never assigned.
        ''' </summary>
        <XmlElement(DataType:="date")> Public DtOfSgntr As Date
        Public AmdmntInd As Boolean
        ''' <summary>
        ''' AmdmntInd is a Boolean, so False and "not given" would otherwise look the same. The
        ''' element is written only when this flag is True.
        ''' </summary>
        <XmlIgnore()> Public AmdmntIndSpecified As Boolean
        Public AmdmntInfDtls As AmendmentInformationDetails6
        Public ElctrncSgntr As String
        <XmlElement(DataType:="date")> Public FrstColltnDt As Date
        ''' <summary>
        ''' Each optional date has its own flag. Setting the date alone does not make it appear. The
        ''' flag must be set too.
        ''' </summary>
        <XmlIgnore()> Public FrstColltnDtSpecified As Boolean
        <XmlElement(DataType:="date")> Public FnlColltnDt As Date
        <XmlIgnore()> Public FnlColltnDtSpecified As Boolean
        Public Frqcy As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class DirectDebitTransaction6
        Public MndtRltdInf As MandateRelatedInformation6
        Public CdtrSchmeId As PartyIdentification32
        Public PreNtfctnId As String
        <XmlElement(DataType:="date")> Public PreNtfctnDt As Date
        ''' <summary>
        ''' PreNtfctnDt follows the same rule: the date is written only when PreNtfctnDtSpecified is
        ''' True.
        ''' </summary>
        <XmlIgnore()> Public PreNtfctnDtSpecified As Boolean
    End Class

    <XmlType([Namespace]:=NS)> Public Class RegulatoryAuthority2
        Public Nm As String
        Public Ctry As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class StructuredRegulatoryReporting3
        Public Tp As String
        <XmlElement(DataType:="date")> Public Dt As Date
        <XmlIgnore()> Public DtSpecified As Boolean
        Public Ctry As String
        Public Cd As String
        Public Amt As ActiveOrHistoricCurrencyAndAmount
        ''' <summary>
        ''' InfCollection is not created with the object. It stays Nothing until assigned, and while
        ''' it is Nothing no Inf element is written.
        ''' </summary>
        <XmlElement("Inf", GetType(String))> Public InfCollection As InfCollection
    End Class

    <XmlType([Namespace]:=NS)> Public Class RegulatoryReporting3
        Public DbtCdtRptgInd As String
        Public Authrty As RegulatoryAuthority2
        ''' <summary>
        ''' DtlsCollection starts as Nothing. Dtls elements appear only after a list has been
        ''' assigned, one element for each StructuredRegulatoryReporting3.
        ''' </summary>
        <XmlElement("Dtls")> Public DtlsCollection As List(Of StructuredRegulatoryReporting3)
    End Class

    <XmlType([Namespace]:=NS)> Public Class ReferredDocumentType2
        Public CdOrPrtry As CodeOuProprietaire
        Public Issr As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class ReferredDocumentInformation3
        Public Tp As ReferredDocumentType2
        Public Nb As String
        <XmlElement(DataType:="date")> Public RltdDt As Date
        <XmlIgnore()> Public RltdDtSpecified As Boolean
    End Class

    <XmlType([Namespace]:=NS)> Public Class DocumentAdjustment1
        Public Amt As ActiveOrHistoricCurrencyAndAmount
        Public CdtDbtInd As String
        Public Rsn As String
        Public AddtlInf As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class RemittanceAmount1
        Public DuePyblAmt As ActiveOrHistoricCurrencyAndAmount
        Public DscntApldAmt As ActiveOrHistoricCurrencyAndAmount
        Public CdtNoteAmt As ActiveOrHistoricCurrencyAndAmount
        Public TaxAmt As ActiveOrHistoricCurrencyAndAmount
        ''' <summary>
        ''' AdjstmntAmtAndRsnCollection starts as Nothing. Once it is assigned, each
        ''' DocumentAdjustment1 is written as its own AdjstmntAmtAndRsn element with no wrapper.
        ''' </summary>
        <XmlElement("AdjstmntAmtAndRsn", GetType(DocumentAdjustment1))> Public AdjstmntAmtAndRsnCollection As DocumentAdjustment1Collection
        Public RmtdAmt As ActiveOrHistoricCurrencyAndAmount
    End Class

    ''' <summary>Détail fiscal (TaxRecordDetails1Collection) : aucun élément n'est repris.</summary>
    <XmlType([Namespace]:=NS)> Public Class TaxRecordDetails1 : End Class

    <XmlType([Namespace]:=NS)> Public Class CreditorReferenceType2
        Public CdOrPrtry As CodeOuProprietaire
        Public Issr As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class CreditorReferenceInformation2
        Public Tp As CreditorReferenceType2
        Public Ref As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class StructuredRemittanceInformation7
        <XmlElement("RfrdDocInf", GetType(ReferredDocumentInformation3))> Public RfrdDocInfCollection As ReferredDocumentInformation3Collection
        Public RfrdDocAmt As RemittanceAmount1
        Public CdtrRefInf As CreditorReferenceInformation2
        Public Invcr As PartyIdentification32
        Public Invcee As PartyIdentification32
        ''' <summary>
        ''' The additional remittance lines are written as repeated AddtlRmtInf strings. The
        ''' collection starts as Nothing and writes nothing until it is assigned.
        ''' </summary>
        <XmlElement("AddtlRmtInf", GetType(String))> Public AddtlRmtInfCollection As AddtlRmtInfCollection
    End Class

    <XmlType([Namespace]:=NS)> Public Class RemittanceInformation5
        ''' <summary>
        ''' UstrdCollection is ready to use on a new object, while StrdCollection starts as Nothing.
        ''' Each Ustrd string becomes its own element, and each structured item becomes its own Strd
        ''' element.
        ''' </summary>
        <XmlElement("Ustrd")> Public UstrdCollection As New List(Of String)
        <XmlElement("Strd", GetType(StructuredRemittanceInformation7))> Public StrdCollection As StructuredRemittanceInformation7Collection
    End Class
#End Region
End Namespace
