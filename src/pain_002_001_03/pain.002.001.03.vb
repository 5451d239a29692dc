Imports System.Xml.Serialization

Namespace pain_002_001_03
#Region " Message pain.002.001.03 (compte rendu d'état des paiements, PSR) "
    ' Les classes déjà présentes (ContactDetails2, StructuredRemittanceInformation7, SettlementInformation13,
    ' AmendmentInformationDetails6, LocalInstrument2Choice) sont reprises sous OrgnlTxRef.

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03), XmlRoot([Namespace]:=SchemaVersion_pain_002_001_03, IsNullable:=False)>
    Public Class Document
        Public CstmrPmtStsRpt As CustomerPaymentStatusReportV03
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class CustomerPaymentStatusReportV03
        Public GrpHdr As GroupHeader36
        Public OrgnlGrpInfAndSts As OriginalGroupInformation20
        <XmlElement("OrgnlPmtInfAndSts")> Public OrgnlPmtInfAndStsCollection As New List(Of OriginalPaymentInformation1)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class GroupHeader36
        Public MsgId As String
        Public CreDtTm As Date
        Public InitgPty As PartyIdentification32
        Public FwdgAgt As BranchAndFinancialInstitutionIdentification4
        Public DbtrAgt As BranchAndFinancialInstitutionIdentification4
        Public CdtrAgt As BranchAndFinancialInstitutionIdentification4
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class OriginalGroupInformation20
        Public OrgnlMsgId As String
        Public OrgnlMsgNmId As String
        Public OrgnlCreDtTm As Date
        <XmlIgnore()> Public OrgnlCreDtTmSpecified As Boolean
        Public OrgnlNbOfTxs As String
        Public OrgnlCtrlSum As Decimal
        <XmlIgnore()> Public OrgnlCtrlSumSpecified As Boolean
        Public GrpSts As TransactionGroupStatus3Code
        <XmlIgnore()> Public GrpStsSpecified As Boolean
        <XmlElement("StsRsnInf")> Public StsRsnInfCollection As New List(Of StatusReasonInformation8)
        <XmlElement("NbOfTxsPerSts")> Public NbOfTxsPerStsCollection As New List(Of NumberOfTransactionsPerStatus3)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class StatusReasonInformation8
        Public Orgtr As PartyIdentification32
        Public Rsn As CodeOuProprietaire
        <XmlElement("AddtlInf")> Public AddtlInfCollection As New List(Of String)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class NumberOfTransactionsPerStatus3
        Public DtldNbOfTxs As String
        Public DtldSts As TransactionIndividualStatus3Code
        Public DtldCtrlSum As Decimal
        <XmlIgnore()> Public DtldCtrlSumSpecified As Boolean
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class OriginalPaymentInformation1
        Public OrgnlPmtInfId As String
        Public OrgnlNbOfTxs As String
        Public OrgnlCtrlSum As Decimal
        <XmlIgnore()> Public OrgnlCtrlSumSpecified As Boolean
        Public PmtInfSts As TransactionGroupStatus3Code
        <XmlIgnore()> Public PmtInfStsSpecified As Boolean
        <XmlElement("StsRsnInf")> Public StsRsnInfCollection As New List(Of StatusReasonInformation8)
        <XmlElement("NbOfTxsPerSts")> Public NbOfTxsPerStsCollection As New List(Of NumberOfTransactionsPerStatus3)
        <XmlElement("TxInfAndSts")> Public TxInfAndStsCollection As New List(Of PaymentTransactionInformation25)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class PaymentTransactionInformation25
        Public StsId As String
        Public OrgnlInstrId As String
        Public OrgnlEndToEndId As String
        Public TxSts As TransactionIndividualStatus3Code
        <XmlIgnore()> Public TxStsSpecified As Boolean
        <XmlElement("StsRsnInf")> Public StsRsnInfCollection As New List(Of StatusReasonInformation8)
        Public AccptncDtTm As Date
        <XmlIgnore()> Public AccptncDtTmSpecified As Boolean
        Public AcctSvcrRef As String
        Public ClrSysRef As String
        Public OrgnlTxRef As OriginalTransactionReference13
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class OriginalTransactionReference13
        Public Amt As AmountType3Choice
        <XmlElement(DataType:="date")> Public ReqdColltnDt As Date
        <XmlIgnore()> Public ReqdColltnDtSpecified As Boolean
        <XmlElement(DataType:="date")> Public ReqdExctnDt As Date
        <XmlIgnore()> Public ReqdExctnDtSpecified As Boolean
        Public CdtrSchmeId As PartyIdentification32
        Public SttlmInf As SettlementInformation13
        Public PmtTpInf As PaymentTypeInformation22
        Public PmtMtd As PaymentMethod4Code
        <XmlIgnore()> Public PmtMtdSpecified As Boolean
        Public MndtRltdInf As MandateRelatedInformation6
        Public RmtInf As RemittanceInformation5
        Public UltmtDbtr As PartyIdentification32
        Public Dbtr As PartyIdentification32
        Public DbtrAcct As CashAccount16
        Public DbtrAgt As BranchAndFinancialInstitutionIdentification4
        Public DbtrAgtAcct As CashAccount16
        Public CdtrAgt As BranchAndFinancialInstitutionIdentification4
        Public CdtrAgtAcct As CashAccount16
        Public Cdtr As PartyIdentification32
        Public CdtrAcct As CashAccount16
        Public UltmtCdtr As PartyIdentification32
    End Class

    ''' <summary>Choix Cd / Prtry du schéma : seul le membre renseigné est écrit.</summary>
    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class CodeOuProprietaire
        Public Cd As String
        Public Prtry As String
    End Class
    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class ClearingSystemIdentification3Choice : Inherits CodeOuProprietaire : End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class PaymentTypeInformation22
        Public InstrPrty As String
        Public ClrChanl As String
        Public SvcLvl As CodeOuProprietaire
        Public LclInstrm As LocalInstrument2Choice
        Public SeqTp As String
        Public CtgyPurp As CodeOuProprietaire
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class MandateRelatedInformation6
        Public MndtId As String
        <XmlElement(DataType:="date")> Public DtOfSgntr As Date
        <XmlIgnore()> Public DtOfSgntrSpecified As Boolean
        Public AmdmntInd As Boolean
        <XmlIgnore()> Public AmdmntIndSpecified As Boolean
        Public AmdmntInfDtls As AmendmentInformationDetails6
        Public ElctrncSgntr As String
        <XmlElement(DataType:="date")> Public FrstColltnDt As Date
        <XmlIgnore()> Public FrstColltnDtSpecified As Boolean
        <XmlElement(DataType:="date")> Public FnlColltnDt As Date
        <XmlIgnore()> Public FnlColltnDtSpecified As Boolean
        Public Frqcy As String
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class RemittanceInformation5
        <XmlElement("Ustrd")> Public UstrdCollection As New List(Of String)
        <XmlElement("Strd")> Public StrdCollection As New List(Of StructuredRemittanceInformation7)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class ActiveOrHistoricCurrencyAndAmount
        <XmlAttribute()> Public Ccy As String
        <XmlText()> Public Value As Decimal
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class AmountType3Choice
        Public InstdAmt As ActiveOrHistoricCurrencyAndAmount
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class PostalAddress6
        Public AdrTp As String
        Public Dept As String
        Public SubDept As String
        Public StrtNm As String
        Public BldgNb As String
        Public PstCd As String
        Public TwnNm As String
        Public CtrySubDvsn As String
        Public Ctry As String
        <XmlElement("AdrLine")> Public AdrLineCollection As New List(Of String)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class GenericIdentification
        Public Id As String
        Public SchmeNm As CodeOuProprietaire
        Public Issr As String
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class DateAndPlaceOfBirth
        <XmlElement(DataType:="date")> Public BirthDt As Date
        Public PrvcOfBirth As String
        Public CityOfBirth As String
        Public CtryOfBirth As String
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class OrganisationIdentification4
        Public BICOrBEI As String
        <XmlElement("Othr")> Public OthrCollection As New List(Of GenericIdentification)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class PersonIdentification5
        Public DtAndPlcOfBirth As DateAndPlaceOfBirth
        <XmlElement("Othr")> Public OthrCollection As New List(Of GenericIdentification)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class Party6Choice
        Public OrgId As OrganisationIdentification4
        Public PrvtId As PersonIdentification5
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class PartyIdentification32
        Public Nm As String
        Public PstlAdr As PostalAddress6
        Public Id As Party6Choice
        Public CtryOfRes As String
        Public CtctDtls As ContactDetails2
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class AccountIdentification4Choice
        Public IBAN As String
        Public Othr As GenericIdentification
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class CashAccount16
        Public Id As AccountIdentification4Choice
        Public Tp As CodeOuProprietaire
        Public Ccy As String
        Public Nm As String
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class FinancialInstitutionIdentification7
        Public BIC As String
        Public Nm As String
        Public PstlAdr As PostalAddress6
        Public Othr As GenericIdentification
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class BranchAndFinancialInstitutionIdentification4
        Public FinInstnId As FinancialInstitutionIdentification7
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class CreditorReferenceType2
        Public CdOrPrtry As CodeOuProprietaire
        Public Issr As String
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class CreditorReferenceInformation2
        Public Tp As CreditorReferenceType2
        Public Ref As String
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class ReferredDocumentInformation3
        Public Tp As CreditorReferenceType2
        Public Nb As String
        <XmlElement(DataType:="date")> Public RltdDt As Date
        <XmlIgnore()> Public RltdDtSpecified As Boolean
    End Class
    Public Class ReferredDocumentInformation3Collection : Inherits List(Of ReferredDocumentInformation3) : End Class
    Public Class AddtlRmtInfCollection : Inherits List(Of String) : End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class DocumentAdjustment1
        Public Amt As ActiveOrHistoricCurrencyAndAmount
        Public CdtDbtInd As String
        Public Rsn As String
        Public AddtlInf As String
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class RemittanceAmount1
        Public DuePyblAmt As ActiveOrHistoricCurrencyAndAmount
        Public DscntApldAmt As ActiveOrHistoricCurrencyAndAmount
        Public CdtNoteAmt As ActiveOrHistoricCurrencyAndAmount
        Public TaxAmt As ActiveOrHistoricCurrencyAndAmount
        <XmlElement("AdjstmntAmtAndRsn")> Public AdjstmntAmtAndRsnCollection As New List(Of DocumentAdjustment1)
        Public RmtdAmt As ActiveOrHistoricCurrencyAndAmount
    End Class
#End Region
End Namespace
