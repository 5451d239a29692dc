Imports System.Xml.Serialization

Namespace camt_054_001_02
#Region " Message camt.054.001.02 (avis de débit et de crédit) : éléments lus par l'intégration "

    Friend Module Declarations_camt_054_001_02
        ''' <summary>
        ''' The attributes in this namespace take their XML namespace from this NS, not from the
        ''' camt.053 constant of the same name. A statement fed to this Document therefore fails to
        ''' deserialize with InvalidOperationException, and the reverse holds too.
        ''' </summary>
        Public Const NS As String = "urn:iso:std:iso:20022:tech:xsd:camt.054.001.02"
    End Module

    ''' <summary>
    ''' Root read by XmlSerializer. Every class here is a distinct type from its namesake in
    ''' camt_053_001_02, so values can only be carried between the two messages' objects field by
    ''' field. Elements with no matching member are skipped on read by default.
    ''' </summary>
    <XmlType([Namespace]:=NS), XmlRoot([Namespace]:=NS, IsNullable:=False)> Public Class Document
        ''' <summary>
        ''' Plain field. It is Nothing when the root has no BkToCstmrDbtCdtNtfctn child.
        ''' </summary>
        Public BkToCstmrDbtCdtNtfctn As BankToCustomerDebitCreditNotificationV02
    End Class

    <XmlType([Namespace]:=NS)> Public Class BankToCustomerDebitCreditNotificationV02
        Public GrpHdr As GroupHeader42
        ''' <summary>
        ''' Each repeated Ntfctn element becomes one AccountNotification2, with no wrapper element.
        ''' The list exists from construction, so a message without notifications gives Count 0.
        ''' </summary>
        <XmlElement("Ntfctn")> Public NtfctnCollection As New List(Of AccountNotification2)
    End Class

    ''' <summary>Avis d'un compte ; la lecture de TxsSummry le crée vide quand le fichier n'en donne pas.</summary>
    <XmlType([Namespace]:=NS)> Public Class AccountNotification2
        Public Id As String
        Public CreDtTm As Date
        ''' <summary>
        ''' Acct is a plain field and stays Nothing when the notification omits it.
        ''' </summary>
        Public Acct As CashAccount20
        <XmlElement("TxsSummry")> Public Obj_TxsSummry As TotalTransactions2
        ''' <summary>
        ''' Unlike a statement, a notification has no Bal collection. Its entries are a plain List
        ''' filled from each repeated Ntry child, in file order.
        ''' </summary>
        <XmlElement("Ntry")> Public NtryCollection As New List(Of ReportEntry2)
        ''' <summary>
        ''' TxsSummry.TtlNtries can still be Nothing. The getter only creates an empty
        ''' TotalTransactions2, whose TtlNtries is a plain field, so TxsSummry.TtlNtries.Sum throws
        ''' NullReferenceException when the file has no summary.
        ''' </summary>
        <XmlIgnore()> Public ReadOnly Property TxsSummry As TotalTransactions2
            Get
                If Obj_TxsSummry Is Nothing Then Obj_TxsSummry = New TotalTransactions2
                Return Obj_TxsSummry
            End Get
        End Property
    End Class

    ''' <summary>Totaux de l'avis ; la lecture de TtlCdtNtries ou TtlDbtNtries les crée vides (zéro écriture).</summary>
    <XmlType([Namespace]:=NS)> Public Class TotalTransactions2
        ''' <summary>
        ''' TtlNtries stays a plain field, so it is Nothing when absent, whereas the credit and
        ''' debit totals below never are.
        ''' </summary>
        Public TtlNtries As NumberAndSumOfTransactions2
        <XmlElement("TtlCdtNtries")> Public Obj_TtlCdtNtries As NumberAndSumOfTransactions1
        <XmlElement("TtlDbtNtries")> Public Obj_TtlDbtNtries As NumberAndSumOfTransactions1
        ''' <summary>
        ''' For example, a notification that lists only debits reads TtlCdtNtries as a new object
        ''' with NbOfNtries Nothing, Sum 0 and objSumSpecified False. Count parsing must therefore
        ''' accept Nothing.
        ''' </summary>
        <XmlIgnore()> Public ReadOnly Property TtlCdtNtries As NumberAndSumOfTransactions1
            Get
                If Obj_TtlCdtNtries Is Nothing Then Obj_TtlCdtNtries = New NumberAndSumOfTransactions1
                Return Obj_TtlCdtNtries
            End Get
        End Property
        <XmlIgnore()> Public ReadOnly Property TtlDbtNtries As NumberAndSumOfTransactions1
            Get
                If Obj_TtlDbtNtries Is Nothing Then Obj_TtlDbtNtries = New NumberAndSumOfTransactions1
                Return Obj_TtlDbtNtries
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Inherits List with no further members. As the type of NtryDtlsCollection, it is treated by
    ''' the serializer as a collection and filled from repeated NtryDtls elements.
    ''' </summary>
    Public Class EntryDetails1Collection : Inherits List(Of EntryDetails1) : End Class

    <XmlType([Namespace]:=NS)> Public Class GroupHeader42
        Public MsgId As String
        Public CreDtTm As Date
    End Class

    ''' <summary>
    ''' Names must equal the codes in the file, since the serializer maps them by name, and a code
    ''' missing here makes reading throw. This enum is distinct from the camt.053 one with the same
    ''' members, so converting between them goes through the name or the integer value.
    ''' </summary>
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
    ''' CRDT is the zero value, so an entry read without CdtDbtInd comes out as a credit. The
    ''' amount's direction comes only from this code. For example, Value 40 with DBIT counts as
    ''' minus 40.
    ''' </summary>
    Public Enum CreditDebitCode
        CRDT
        DBIT
    End Enum

    ''' <summary>Choix Cd / Prtry du schéma : seul le membre renseigné est écrit.</summary>
    <XmlType([Namespace]:=NS)> Public Class CodeOuProprietaire
        Public Cd As String
        Public Prtry As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class ActiveOrHistoricCurrencyAndAmount
        <XmlAttribute()> Public Ccy As String
        ''' <summary>
        ''' The text is parsed with XML number rules, so 1250.00 is read, while 1 250,00 makes
        ''' Deserialize fail.
        ''' </summary>
        <XmlText()> Public Value As Decimal
    End Class

    <XmlType([Namespace]:=NS)> Public Class DateAndDateTimeChoice
        <XmlElement(DataType:="date")> Public Dt As Date
        ''' <summary>
        ''' Set by the serializer when Dt is present. When the file gives a date-time, only
        ''' DtTmSpecified is True and Dt holds Date's default.
        ''' </summary>
        <XmlIgnore()> Public DtSpecified As Boolean
        Public DtTm As Date
        <XmlIgnore()> Public DtTmSpecified As Boolean
    End Class

    <XmlType([Namespace]:=NS)> Public Class GenericAccountIdentification1
        Public Id As String
    End Class

    ''' <summary>IBAN, ou autre identifiant (Othr) ; la lecture de Othr le crée vide quand le compte a un IBAN.</summary>
    <XmlType([Namespace]:=NS)> Public Class AccountIdentification4Choice
        ''' <summary>
        ''' IBAN is Nothing for an account identified otherwise, and Othr.Id then holds the
        ''' identifier. Since the getter always returns an object, test Obj_Othr to learn whether
        ''' Othr was in the file.
        ''' </summary>
        Public IBAN As String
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
        <XmlElement("FinInstnId")> Public Obj_FinInstnId As FinancialInstitutionIdentification7
        ''' <summary>
        ''' Returns a new empty FinancialInstitutionIdentification7 when the file gives no
        ''' FinInstnId, so BIC and Nm read Nothing rather than throwing.
        ''' </summary>
        <XmlIgnore()> Public ReadOnly Property FinInstnId As FinancialInstitutionIdentification7
            Get
                If Obj_FinInstnId Is Nothing Then Obj_FinInstnId = New FinancialInstitutionIdentification7
                Return Obj_FinInstnId
            End Get
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class CashAccount16
        Public Id As AccountIdentification4Choice
    End Class

    ''' <summary>Compte du relevé ; la lecture de Ownr ou Svcr les crée vides quand le fichier ne les donne pas.</summary>
    <XmlType([Namespace]:=NS)> Public Class CashAccount20
        ''' <summary>
        ''' Id, Ccy and Nm are plain fields. Id.IBAN throws NullReferenceException when the account
        ''' element omits Id.
        ''' </summary>
        Public Id As AccountIdentification4Choice
        Public Ccy As String
        Public Nm As String
        <XmlElement("Ownr")> Public Obj_Ownr As PartyIdentification32
        <XmlElement("Svcr")> Public Obj_Svcr As BranchAndFinancialInstitutionIdentification4
        <XmlIgnore()> Public ReadOnly Property Ownr As PartyIdentification32
            Get
                If Obj_Ownr Is Nothing Then Obj_Ownr = New PartyIdentification32
                Return Obj_Ownr
            End Get
        End Property
        <XmlIgnore()> Public ReadOnly Property Svcr As BranchAndFinancialInstitutionIdentification4
            Get
                If Obj_Svcr Is Nothing Then Obj_Svcr = New BranchAndFinancialInstitutionIdentification4
                Return Obj_Svcr
            End Get
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class BalanceType5Choice
        Public Cd As BalanceType12Code
        ''' <summary>
        ''' Paired with Cd by name. Cd is an enum and cannot be Nothing, so only this flag shows
        ''' whether the file gave Cd or Prtry.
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
        Public NbOfNtries As String
        <XmlElement("Sum")> Public objSum As Decimal
        ''' <summary>
        ''' The serializer writes Sum only while this flag is True and sets it when Sum is read.
        ''' Assign through Sum, not objSum, so that the flag follows the value.
        ''' </summary>
        <XmlIgnore()> Public objSumSpecified As Boolean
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
    ''' Same children as NumberAndSumOfTransactions1, under its own XML type name.
    ''' </summary>
    <XmlType([Namespace]:=NS)> Public Class NumberAndSumOfTransactions2 : Inherits NumberAndSumOfTransactions1 : End Class

    <XmlType([Namespace]:=NS)> Public Class BankTransactionCodeStructure6
        Public Cd As String
        Public SubFmlyCd As String
    End Class

    ''' <summary>Domaine du code opération ; la lecture de Fmly la crée vide quand elle manque.</summary>
    <XmlType([Namespace]:=NS)> Public Class BankTransactionCodeStructure5
        Public Cd As String
        <XmlElement("Fmly")> Public Obj_Fmly As BankTransactionCodeStructure6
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
        ''' <summary>
        ''' These are two alternatives, and both getters create an empty object on read. Which one
        ''' the file gave is known only from Obj_Domn and Obj_Prtry.
        ''' </summary>
        <XmlElement("Domn")> Public Obj_Domn As BankTransactionCodeStructure5
        <XmlElement("Prtry")> Public Obj_Prtry As ProprietaryBankTransactionCodeStructure1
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
        ''' <summary>
        ''' BookgDt and ValDt stay Nothing when the entry omits them, so read DtSpecified only after
        ''' checking for Nothing.
        ''' </summary>
        Public BookgDt As DateAndDateTimeChoice
        Public ValDt As DateAndDateTimeChoice
        Public AcctSvcrRef As String
        ''' <summary>
        ''' Plain field. For an entry without BkTxCd, BkTxCd.Domn throws NullReferenceException
        ''' before any lazy getter runs.
        ''' </summary>
        Public BkTxCd As BankTransactionCodeStructure4
        ''' <summary>
        ''' Created at construction. Each NtryDtls element adds one EntryDetails1, so an entry
        ''' without details gives Count 0.
        ''' </summary>
        <XmlElement("NtryDtls", GetType(EntryDetails1))> Public NtryDtlsCollection As New EntryDetails1Collection
        Public AddtlNtryInf As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class BatchInformation2
        Public PmtInfId As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class EntryDetails1
        ''' <summary>
        ''' Btch is Nothing unless the details give batch information. TxDtls children fill the list
        ''' in file order.
        ''' </summary>
        Public Btch As BatchInformation2
        <XmlElement("TxDtls")> Public TxDtlsCollection As New List(Of EntryTransaction2)
    End Class

    <XmlType([Namespace]:=NS)> Public Class TransactionReferences2
        Public InstrId As String
        Public EndToEndId As String
        Public MndtId As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class TransactionParty2
        ''' <summary>
        ''' Each party and account is a plain field and is Nothing when the file leaves it out.
        ''' </summary>
        Public Dbtr As PartyIdentification32
        Public DbtrAcct As CashAccount16
        Public Cdtr As PartyIdentification32
        Public CdtrAcct As CashAccount16
    End Class

    <XmlType([Namespace]:=NS)> Public Class RemittanceInformation5
        ''' <summary>
        ''' One string per Ustrd element, in file order.
        ''' </summary>
        <XmlElement("Ustrd")> Public UstrdCollection As New List(Of String)
    End Class

    ''' <summary>Motif de retour ; la lecture de Rsn le crée vide quand il manque.</summary>
    <XmlType([Namespace]:=NS)> Public Class ReturnReasonInformation10
        <XmlElement("Rsn")> Public Obj_Rsn As CodeOuProprietaire
        <XmlIgnore()> Public ReadOnly Property Rsn As CodeOuProprietaire
            Get
                If Obj_Rsn Is Nothing Then Obj_Rsn = New CodeOuProprietaire
                Return Obj_Rsn
            End Get
        End Property
    End Class

    ''' <summary>Détail d'une opération ; la lecture de RtrInf le crée vide quand l'opération n'est pas un retour.</summary>
    <XmlType([Namespace]:=NS)> Public Class EntryTransaction2
        ''' <summary>
        ''' Refs, RltdPties and RmtInf are plain fields and stay Nothing when absent.
        ''' </summary>
        Public Refs As TransactionReferences2
        Public RltdPties As TransactionParty2
        Public RmtInf As RemittanceInformation5
        <XmlElement("RtrInf")> Public Obj_RtrInf As ReturnReasonInformation10
        Public AddtlTxInf As String
        ''' <summary>
        ''' Test Obj_RtrInf to know whether the transaction is a return. Reading RtrInf.Rsn.Prtry on
        ''' an ordinary transaction returns Nothing and attaches empty RtrInf and Rsn objects.
        ''' </summary>
        <XmlIgnore()> Public ReadOnly Property RtrInf As ReturnReasonInformation10
            Get
                If Obj_RtrInf Is Nothing Then Obj_RtrInf = New ReturnReasonInformation10
                Return Obj_RtrInf
            End Get
        End Property
    End Class
#End Region
End Namespace
