Imports System.Xml.Serialization
Imports SoldeLia.SDD_Simple

Namespace SDD
#Region " Message pain.008.001.02 (prélèvements SEPA) "

    ''' <summary>
    ''' The root is a Document element qualified by NS, holding the direct-debit initiation.
    ''' </summary>
    <XmlType([Namespace]:=NS), XmlRoot([Namespace]:=NS, IsNullable:=False)> Public Class Document
        Public CstmrDrctDbtInitn As CustomerDirectDebitInitiationV02
    End Class

    <XmlType([Namespace]:=NS)> Public Class CustomerDirectDebitInitiationV02
        Public GrpHdr As GroupHeader39
        ''' <summary>
        ''' Each PmtInf element becomes a PaymentInstructionInformation4 entry, and entries are
        ''' written back in collection order after GrpHdr.
        ''' </summary>
        <XmlElement("PmtInf", GetType(PaymentInstructionInformation4))> Public PmtInfCollection As PaymentInstructionInformation4Collection
    End Class

    <XmlType([Namespace]:=NS)> Public Class GroupHeader39
        Public MsgId As String
        Public CreDtTm As Date
        <XmlElement("Authstn", GetType(Authorisation1Choice))> Public AuthstnCollection As Authorisation1ChoiceCollection
        Public NbOfTxs As String
        <XmlElement("CtrlSum")> Public objCtrlSum As Decimal
        <XmlIgnore()> Public objCtrlSumSpecified As Boolean
        Public InitgPty As PartyIdentification32
        Public FwdgAgt As BranchAndFinancialInstitutionIdentification4

        ''' <summary>
        ''' This follows the same pattern as the credit-transfer header. Assigning CtrlSum sets
        ''' objCtrlSumSpecified, so even 0 is written, while a header whose objCtrlSum is set
        ''' directly omits CtrlSum.
        ''' </summary>
        <XmlIgnore()> Public Property CtrlSum As Decimal
            Get
                Return objCtrlSum
            End Get
            Set(ByVal value As Decimal)
                objCtrlSum = value
                objCtrlSumSpecified = True
            End Set
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class PaymentInstructionInformation4
        Public PmtInfId As String
        Public PmtMtd As String
        Public BtchBookg As Boolean
        <XmlIgnore()> Public BtchBookgSpecified As Boolean
        Public NbOfTxs As String
        Public CtrlSum As Decimal
        <XmlIgnore()> Public CtrlSumSpecified As Boolean
        Public PmtTpInf As PaymentTypeInformation20
        ''' <summary>
        ''' The date is written date-only and always, since there is no Specified flag. An unset
        ''' collection date goes out as 0001-01-01.
        ''' </summary>
        <XmlElement(DataType:="date")> Public ReqdColltnDt As Date
        Public Cdtr As PartyIdentification32
        Public CdtrAcct As CashAccount16
        Public CdtrAgt As BranchAndFinancialInstitutionIdentification4
        Public UltmtCdtr As PartyIdentification32
        ''' <summary>
        ''' ChrgBr is free text here, so any string is written as given, and Nothing leaves the
        ''' element out.
        ''' </summary>
        Public ChrgBr As String
        ''' <summary>
        ''' The serializer reads and writes this field directly, so a lot read without a CdtrSchmeId
        ''' element keeps it Nothing.
        ''' </summary>
        <XmlElement("CdtrSchmeId")> Public Obj_CdtrSchmeId As PartyIdentification32
        <XmlElement("DrctDbtTxInf", GetType(DirectDebitTransactionInformation9))> Public DrctDbtTxInfCollection As DirectDebitTransactionInformation9Collection

        ''' <summary>Identifiant créancier SEPA du lot ; la lecture le crée quand il n'est donné que par opération.</summary>
        <XmlIgnore()> Public Property CdtrSchmeId As PartyIdentification32
            Get
                ' Reading the property creates an empty PartyIdentification32 as a side effect,
                ' and from then on the lot writes a CdtrSchmeId element even if nothing is filled
                ' in. Test Obj_CdtrSchmeId for Nothing to check presence without adding one.
                If Obj_CdtrSchmeId Is Nothing Then Obj_CdtrSchmeId = New PartyIdentification32
                Return Obj_CdtrSchmeId
            End Get
            Set(ByVal value As PartyIdentification32)
                Obj_CdtrSchmeId = value
            End Set
        End Property

        <XmlIgnore()> Public ReadOnly Property blnUltmtCdtrSpecified As Boolean
            Get
                Return UltmtCdtr IsNot Nothing
            End Get
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class DirectDebitTransactionInformation9
        Public PmtId As PaymentIdentification1
        Public PmtTpInf As PaymentTypeInformation20
        ''' <summary>
        ''' The amount is a direct InstdAmt element here rather than a choice, carrying its currency
        ''' in the Ccy attribute.
        ''' </summary>
        Public InstdAmt As ActiveOrHistoricCurrencyAndAmount
        Public ChrgBr As String
        Public DrctDbtTx As DirectDebitTransaction6
        Public UltmtCdtr As PartyIdentification32
        Public DbtrAgt As BranchAndFinancialInstitutionIdentification4
        Public Dbtr As PartyIdentification32
        Public DbtrAcct As CashAccount16
        Public UltmtDbtr As PartyIdentification32
        Public InstrForCdtrAgt As String
        Public Purp As CodeOuProprietaire
        <XmlElement("RgltryRptg", GetType(RegulatoryReporting3))> Public RgltryRptgCollection As RegulatoryReporting3Collection
        ''' <summary>
        ''' As with CdtrSchmeId, the serializer goes through this field, so a debit read without
        ''' RmtInf keeps Obj_RmtInf as Nothing.
        ''' </summary>
        <XmlElement("RmtInf")> Public Obj_RmtInf As RemittanceInformation5

        ''' <summary>Information de remise ; la lecture la crée quand l'opération n'en porte pas.</summary>
        <XmlIgnore()> Public Property RmtInf As RemittanceInformation5
            Get
                ' Any read of RmtInf creates an empty RemittanceInformation5, so the debit then
                ' writes an RmtInf element. Check Obj_RmtInf to test for presence without adding
                ' one.
                If Obj_RmtInf Is Nothing Then Obj_RmtInf = New RemittanceInformation5
                Return Obj_RmtInf
            End Get
            Set(ByVal value As RemittanceInformation5)
                Obj_RmtInf = value
            End Set
        End Property

        <XmlIgnore()> Public ReadOnly Property blnUltmtDbtrSpecified As Boolean
            Get
                Return UltmtDbtr IsNot Nothing
            End Get
        End Property

        <XmlIgnore()> Public ReadOnly Property objUltmtCdtrSepecified As Boolean
            Get
                Return UltmtCdtr IsNot Nothing
            End Get
        End Property
    End Class
#End Region
End Namespace
