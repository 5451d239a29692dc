Imports System.Xml.Serialization

Namespace camt_052_001_02
#Region " Message camt.052.001.02 (relevé intrajournalier) : éléments lus par l'intégration "

    Friend Module Declarations_camt_052_001_02
        ''' <summary>
        ''' XmlRoot on Document uses this namespace, so Deserialize accepts only a root Document
        ''' element in it and throws InvalidOperationException for any other root.
        ''' </summary>
        Public Const NS As String = "urn:iso:std:iso:20022:tech:xsd:camt.052.001.02"
    End Module

    <XmlType([Namespace]:=NS), XmlRoot([Namespace]:=NS, IsNullable:=False)> Public Class Document
        Public BkToCstmrAcctRpt As BankToCustomerAccountReportV02
    End Class

    <XmlType([Namespace]:=NS)> Public Class BankToCustomerAccountReportV02
        Public GrpHdr As GroupHeader42
        ''' <summary>
        ''' Each Rpt element becomes one array entry, in document order, with no wrapping element.
        ''' </summary>
        <XmlElement("Rpt")> Public Rpt As AccountReport11()
    End Class

    <XmlType([Namespace]:=NS)> Public Class GroupHeader42
        Public MsgId As String
        ''' <summary>
        ''' CreDtTm is read and written as a full xs:dateTime, including the time part.
        ''' </summary>
        Public CreDtTm As Date
    End Class

    ''' <summary>
    ''' Enum values map to element text by member name, so text that matches no member, lowercase
    ''' included, makes Deserialize throw.
    ''' </summary>
    Public Enum CopyDuplicate1Code
        CODU
        COPY
        DUPL
    End Enum

    Public Enum BalanceType12Code
        XPCD
        OPAV
        ITAV
        CLAV
        FWAV
        CLBD
        ITBD
        OPBD
        PRCD
        INFO
    End Enum

    ''' <summary>
    ''' CRDT is the default value 0, and CdtDbtInd fields have no Specified flag, so a CashBalance3
    ''' or ReportEntry2 whose indicator was never set is written with CRDT.
    ''' </summary>
    Public Enum CreditDebitCode
        CRDT
        DBIT
    End Enum

    ''' <summary>Choix Cd / Prtry du schéma : seul le membre renseigné est écrit.</summary>
    <XmlType([Namespace]:=NS)> Public Class CodeOuProprietaire
        ''' <summary>
        ''' If both are set, both elements are written, Cd first.
        ''' </summary>
        Public Cd As String
        Public Prtry As String
    End Class
    ''' <summary>
    ''' The three choice types below add nothing to CodeOuProprietaire; their Cd and Prtry are read
    ''' and written through the inherited fields.
    ''' </summary>
    <XmlType([Namespace]:=NS)> Public Class ReportingSource1Choice : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class OrganisationIdentificationSchemeName1Choice : Inherits CodeOuProprietaire : End Class
    <XmlType([Namespace]:=NS)> Public Class PersonIdentificationSchemeName1Choice : Inherits CodeOuProprietaire : End Class

    ''' <summary>Intérêts du compte : aucun de leurs éléments n'est repris.</summary>
    <XmlType([Namespace]:=NS)> Public Class AccountInterest2 : End Class

    <XmlType([Namespace]:=NS)> Public Class DateTimePeriodDetails
        ''' <summary>
        ''' Both are plain dates with no Specified flag, so both elements are always written as
        ''' xs:dateTime, even when never assigned.
        ''' </summary>
        Public FrDtTm As Date
        Public ToDtTm As Date
    End Class

    <XmlType([Namespace]:=NS)> Public Class ActiveOrHistoricCurrencyAndAmount
        <XmlAttribute()> Public Ccy As String
        <XmlText()> Public Value As Decimal
    End Class

    <XmlType([Namespace]:=NS)> Public Class DateAndDateTimeChoice
        ''' <summary>
        ''' Dt is read and written as xs:date, with any time part dropped, while DtTm keeps the full
        ''' xs:dateTime. Each is written only while its Specified flag is True. Reading sets the
        ''' flag of the element found, so the True flag shows which form the file used. Assigning Dt
        ''' or DtTm does not raise the flag.
        ''' </summary>
        <XmlElement(DataType:="date")> Public Dt As Date
        <XmlIgnore()> Public DtSpecified As Boolean
        Public DtTm As Date
        <XmlIgnore()> Public DtTmSpecified As Boolean
    End Class

    <XmlType([Namespace]:=NS)> Public Class GenericAccountIdentification1
        Public Id As String
    End Class

    ''' <summary>IBAN, ou autre identifiant (Othr) ; la lecture de Othr le crée vide quand le compte a un IBAN.</summary>
    <XmlType([Namespace]:=NS)> Public Class AccountIdentification4Choice
        Public IBAN As String
        ''' <summary>
        ''' Reading Othr on an account that has an IBAN stores an empty Othr, so a later serialize
        ''' writes an empty Othr element beside IBAN; test Obj_Othr for presence.
        ''' </summary>
        <XmlElement("Othr")> Public Obj_Othr As GenericAccountIdentification1
        <XmlIgnore()> Public ReadOnly Property Othr As GenericAccountIdentification1
            Get
                If Obj_Othr Is Nothing Then Obj_Othr = New GenericAccountIdentification1
                Return Obj_Othr
            End Get
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class PartyIdentification32
        Public Nm As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class FinancialInstitutionIdentification7
        Public BIC As String
        Public Nm As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class BranchAndFinancialInstitutionIdentification4
        Public FinInstnId As FinancialInstitutionIdentification7
    End Class

    <XmlType([Namespace]:=NS)> Public Class CashAccount16
        Public Id As AccountIdentification4Choice
    End Class

    <XmlType([Namespace]:=NS)> Public Class CashAccount20
        Public Id As AccountIdentification4Choice
        Public Ccy As String
        Public Nm As String
        Public Ownr As PartyIdentification32
        ''' <summary>
        ''' Ownr and Svcr stay Nothing when their elements are absent; unlike Id.Othr, nothing here
        ''' creates them on access.
        ''' </summary>
        Public Svcr As BranchAndFinancialInstitutionIdentification4
    End Class

    <XmlType([Namespace]:=NS)> Public Class BalanceType5Choice
        Public Cd As BalanceType12Code
        ''' <summary>
        ''' Cd is written only while CdSpecified is True, and reading a Cd element sets the flag. No
        ''' member here raises it, so assigning Cd alone leaves it out of the output.
        ''' </summary>
        <XmlIgnore()> Public CdSpecified As Boolean
        Public Prtry As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class BalanceType12
        Public CdOrPrtry As BalanceType5Choice
    End Class

    <XmlType([Namespace]:=NS)> Public Class CashBalance3
        Public Tp As BalanceType12
        Public Amt As ActiveOrHistoricCurrencyAndAmount
        Public CdtDbtInd As CreditDebitCode
        Public Dt As DateAndDateTimeChoice
    End Class

    ''' <summary>Nombre et somme des écritures ; Sum n'est écrite que si objSumSpecified.</summary>
    <XmlType([Namespace]:=NS)> Public Class NumberAndSumOfTransactions1
        ''' <summary>
        ''' NbOfNtries stays text, so a count is kept exactly as the file gives it, without numeric
        ''' parsing.
        ''' </summary>
        Public NbOfNtries As String
        <XmlElement("Sum")> Public objSum As Decimal
        <XmlIgnore()> Public objSumSpecified As Boolean
        ''' <summary>
        ''' Setting Sum to 0 still writes &lt;Sum&gt;0&lt;/Sum&gt; because the setter raises the
        ''' flag. Assigning objSum directly does not raise it, and the sum is then left out.
        ''' </summary>
        <XmlIgnore()> Public Property Sum As Decimal
            Get
                Return objSum
            End Get
            Set(ByVal value As Decimal)
                objSum = value
                objSumSpecified = True
            End Set
        End Property
    End Class

    ''' <summary>
    ''' It adds no members, so total entries use the same NbOfNtries and Sum elements as the credit
    ''' and debit totals.
    ''' </summary>
    <XmlType([Namespace]:=NS)> Public Class NumberAndSumOfTransactions2 : Inherits NumberAndSumOfTransactions1 : End Class

    <XmlType([Namespace]:=NS)> Public Class TotalTransactions2
        Public TtlNtries As NumberAndSumOfTransactions2
        Public TtlCdtNtries As NumberAndSumOfTransactions1
        Public TtlDbtNtries As NumberAndSumOfTransactions1
    End Class

    <XmlType([Namespace]:=NS)> Public Class BankTransactionCodeStructure6
        Public Cd As String
        Public SubFmlyCd As String
    End Class

    ''' <summary>Domaine du code opération ; la lecture de Fmly la crée vide quand elle manque.</summary>
    <XmlType([Namespace]:=NS)> Public Class BankTransactionCodeStructure5
        Public Cd As String
        <XmlElement("Fmly")> Public Obj_Fmly As BankTransactionCodeStructure6
        ''' <summary>
        ''' Reading Fmly stores an empty family when the file has none, so a later serialize writes
        ''' an empty Fmly element; test Obj_Fmly to check presence.
        ''' </summary>
        <XmlIgnore()> Public ReadOnly Property Fmly As BankTransactionCodeStructure6
            Get
                If Obj_Fmly Is Nothing Then Obj_Fmly = New BankTransactionCodeStructure6
                Return Obj_Fmly
            End Get
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class ProprietaryBankTransactionCodeStructure1
        Public Cd As String
    End Class

    ''' <summary>Code opération : la lecture de Domn ou Prtry les crée vides quand le fichier n'en donne qu'un.</summary>
    <XmlType([Namespace]:=NS)> Public Class BankTransactionCodeStructure4
        <XmlElement("Domn")> Public Obj_Domn As BankTransactionCodeStructure5
        <XmlElement("Prtry")> Public Obj_Prtry As ProprietaryBankTransactionCodeStructure1
        ''' <summary>
        ''' Reading Domn or Prtry when that element was absent stores an empty instance that a later
        ''' serialize writes out; check Obj_Domn or Obj_Prtry for presence.
        ''' </summary>
        <XmlIgnore()> Public ReadOnly Property Domn As BankTransactionCodeStructure5
            Get
                If Obj_Domn Is Nothing Then Obj_Domn = New BankTransactionCodeStructure5
                Return Obj_Domn
            End Get
        End Property
        <XmlIgnore()> Public ReadOnly Property Prtry As ProprietaryBankTransactionCodeStructure1
            Get
                If Obj_Prtry Is Nothing Then Obj_Prtry = New ProprietaryBankTransactionCodeStructure1
                Return Obj_Prtry
            End Get
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class ReportEntry2
        Public Amt As ActiveOrHistoricCurrencyAndAmount
        Public CdtDbtInd As CreditDebitCode
        Public BookgDt As DateAndDateTimeChoice
        Public ValDt As DateAndDateTimeChoice
        Public AcctSvcrRef As String
        Public BkTxCd As BankTransactionCodeStructure4
        ''' <summary>
        ''' Each NtryDtls becomes one array entry, and each TxDtls inside it becomes one
        ''' EntryTransaction2, both in document order.
        ''' </summary>
        <XmlElement("NtryDtls")> Public NtryDtls As EntryDetails1()
        Public AddtlNtryInf As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class BatchInformation2
        Public PmtInfId As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class EntryDetails1
        Public Btch As BatchInformation2
        <XmlElement("TxDtls")> Public TxDtls As EntryTransaction2()
    End Class

    <XmlType([Namespace]:=NS)> Public Class TransactionReferences2
        Public InstrId As String
        Public EndToEndId As String
        Public MndtId As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class TransactionParty2
        Public Dbtr As PartyIdentification32
        Public DbtrAcct As CashAccount16
        Public Cdtr As PartyIdentification32
        Public CdtrAcct As CashAccount16
    End Class

    <XmlType([Namespace]:=NS)> Public Class RemittanceInformation5
        ''' <summary>
        ''' Each Ustrd element gives one string, so remittance text split over several elements is
        ''' kept as separate entries in order.
        ''' </summary>
        <XmlElement("Ustrd")> Public Ustrd As String()
    End Class

    <XmlType([Namespace]:=NS)> Public Class EntryTransaction2
        Public Refs As TransactionReferences2
        Public RltdPties As TransactionParty2
        Public RmtInf As RemittanceInformation5
        Public AddtlTxInf As String
    End Class
#End Region
End Namespace
