Imports System.Xml.Serialization
Imports SoldeLia.SCTv4_Simple

Namespace SCTv4
#Region " Message pain.001.001.03 (virements SEPA et internationaux) "

    ''' <summary>
    ''' The root element takes the class name, Document, qualified by NS, and holds the single
    ''' CstmrCdtTrfInitn element.
    ''' </summary>
    <XmlType([Namespace]:=NS), XmlRoot([Namespace]:=NS, IsNullable:=False)> Public Class Document
        Public CstmrCdtTrfInitn As CustomerCreditTransferInitiationV03
    End Class

    <XmlType([Namespace]:=NS)> Public Class CustomerCreditTransferInitiationV03
        Public GrpHdr As GroupHeader32
        ''' <summary>
        ''' Each PmtInf element read is appended to this list. On writing, every entry becomes a
        ''' sibling PmtInf after GrpHdr, with no wrapper.
        ''' </summary>
        <XmlElement("PmtInf")> Public PmtInfCollection As List(Of PaymentInstructionInformation3)
    End Class

    <XmlType([Namespace]:=NS)> Public Class GroupHeader32
        Public MsgId As String
        ''' <summary>
        ''' Without a DataType, CreDtTm is written as a full dateTime with the time included, unlike
        ''' the date-only ReqdExctnDt of the lots.
        ''' </summary>
        Public CreDtTm As Date
        ''' <summary>
        ''' Authstn elements repeat directly under GrpHdr, and each entry is serialized as an
        ''' Authorisation1Choice.
        ''' </summary>
        <XmlElement("Authstn", GetType(Authorisation1Choice))> Public AuthstnCollection As Authorisation1ChoiceCollection
        Public NbOfTxs As String
        <XmlElement("CtrlSum")> Public objCtrlSum As Decimal
        ''' <summary>
        ''' CtrlSum is written only while this flag is True, and XmlSerializer sets the flag when a
        ''' CtrlSum element is read.
        ''' </summary>
        <XmlIgnore()> Public objCtrlSumSpecified As Boolean
        Public InitgPty As PartyIdentification32
        Public FwdgAgt As BranchAndFinancialInstitutionIdentification4

        ''' <summary>
        ''' The setter also sets objCtrlSumSpecified, so assigning CtrlSum = 0 still writes
        ''' &lt;CtrlSum&gt;0&lt;/CtrlSum&gt;. Assigning objCtrlSum directly leaves the element out.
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

    Public Enum ChargeBearerType1Code
        DEBT
        CRED
        SHAR
        SLEV
    End Enum

    <XmlType([Namespace]:=NS)> Public Class PaymentInstructionInformation3
        Public PmtInfId As String
        Public PmtMtd As String
        Public BtchBookg As Boolean
        <XmlIgnore()> Public BtchBookgSpecified As Boolean
        Public NbOfTxs As String
        Public CtrlSum As Decimal
        ''' <summary>
        ''' Unlike the group header, this control sum has no wrapper property. The caller must set
        ''' CtrlSumSpecified True, or the lot's CtrlSum is not written.
        ''' </summary>
        <XmlIgnore()> Public CtrlSumSpecified As Boolean
        Public PmtTpInf As PaymentTypeInformation19
        <XmlElement(DataType:="date")> Public ReqdExctnDt As Date
        Public Dbtr As PartyIdentification32
        Public DbtrAcct As CashAccount16
        Public DbtrAgt As BranchAndFinancialInstitutionIdentification4
        Public UltmtDbtr As PartyIdentification32
        <XmlElement("ChrgBr")> Public objChrgBr As ChargeBearerType1Code
        <XmlIgnore()> Public objChrgBrSpecified As Boolean
        <XmlElement("CdtTrfTxInf")> Public CdtTrfTxInfCollection As List(Of CreditTransferTransactionInformation10)

        ''' <summary>
        ''' Setting ChrgBr also marks objChrgBrSpecified, so the lot writes ChrgBr. Left unset, the
        ''' enum default DEBT stays out of the XML.
        ''' </summary>
        <XmlIgnore()> Public Property ChrgBr As ChargeBearerType1Code
            Get
                Return objChrgBr
            End Get
            Set(ByVal value As ChargeBearerType1Code)
                objChrgBr = value
                objChrgBrSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' This returns True whenever UltmtDbtr is set. A null UltmtDbtr is omitted from the XML
        ''' either way.
        ''' </summary>
        <XmlIgnore()> Public ReadOnly Property objUltmtDbtrSpecified As Boolean
            Get
                Return UltmtDbtr IsNot Nothing
            End Get
        End Property
    End Class

    <XmlType([Namespace]:=NS)> Public Class CreditTransferTransactionInformation10
        Public PmtId As PaymentIdentification1
        Public PmtTpInf As PaymentTypeInformation19
        Public Amt As AmountType3Choice
        Public ChrgBr As ChargeBearerType1Code
        ''' <summary>
        ''' There is no wrapper property here, so the transaction ChrgBr (default DEBT) is written
        ''' only once the caller sets ChrgBrSpecified True.
        ''' </summary>
        <XmlIgnore()> Public ChrgBrSpecified As Boolean
        Public ChqInstr As Cheque6
        Public UltmtDbtr As PartyIdentification32
        Public CdtrAgt As BranchAndFinancialInstitutionIdentification4
        Public Cdtr As PartyIdentification32
        Public CdtrAcct As CashAccount16
        Public UltmtCdtr As PartyIdentification32
        Public InstrForDbtrAgt As String
        Public Purp As Purpose2Choice
        ''' <summary>
        ''' Regulatory reports repeat as flat RgltryRptg elements, each serialized as a
        ''' RegulatoryReporting3.
        ''' </summary>
        <XmlElement("RgltryRptg", GetType(RegulatoryReporting3))> Public RgltryRptgCollection As RegulatoryReporting3Collection
        <XmlElement("RltdRmtInf")> Public RltdRmtInf As RemittanceLocation2()
        Public RmtInf As RemittanceInformation5

        <XmlIgnore()> Public ReadOnly Property objUltmtDbtrSpecified As Boolean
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
