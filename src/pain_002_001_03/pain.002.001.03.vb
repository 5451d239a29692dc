' Maps the parts of a pain.002.001.03 payment status report that are read. Document wraps the
' report, and XmlSerializer deserializes the report's group header, original group status and
' per-payment-information statuses into these classes. Every class carries the namespace held in
' SchemaVersion_pain_002_001_03, so XmlSerializer matches elements only in that namespace.
' Repeated elements land in lists created along with their owner, so an absent element leaves an
' empty list.
Imports System.Xml.Serialization

Namespace pain_002_001_03
#Region " Message pain.002.001.03 (compte rendu d'état des paiements, PSR) : éléments lus par l'intégration "
    ' Les types que citent les classes d'Iso20022.vb sans être lus par l'intégration n'ont aucun membre.

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03), XmlRoot([Namespace]:=SchemaVersion_pain_002_001_03, IsNullable:=False)>
    Public Class Document
        Public CstmrPmtStsRpt As CustomerPaymentStatusReportV03
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class CustomerPaymentStatusReportV03
        Public GrpHdr As GroupHeader36
        Public OrgnlGrpInfAndSts As OriginalGroupInformation20
        ''' <summary>
        ''' No wrapper element: each OrgnlPmtInfAndSts directly under the report becomes one item,
        ''' in document order.
        ''' </summary>
        <XmlElement("OrgnlPmtInfAndSts")> Public OrgnlPmtInfAndStsCollection As New List(Of OriginalPaymentInformation1)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class GroupHeader36
        Public MsgId As String
        ''' <summary>
        ''' No DataType, so it is read as xs:dateTime.
        ''' </summary>
        Public CreDtTm As Date
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class OriginalGroupInformation20
        Public OrgnlMsgId As String
        Public OrgnlMsgNmId As String
        Public GrpSts As TransactionGroupStatus3Code
        ''' <summary>
        ''' Tells whether GrpSts was in the message; without it, an absent status reads as the
        ''' enum's default value.
        ''' </summary>
        <XmlIgnore()> Public GrpStsSpecified As Boolean
        <XmlElement("StsRsnInf")> Public StsRsnInfCollection As New List(Of StatusReasonInformation8)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class StatusReasonInformation8
        ''' <summary>
        ''' Each AddtlInf text of one reason, kept in order.
        ''' </summary>
        <XmlElement("AddtlInf")> Public AddtlInfCollection As New List(Of String)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class OriginalPaymentInformation1
        Public OrgnlPmtInfId As String
        Public PmtInfSts As TransactionGroupStatus3Code
        ''' <summary>
        ''' Same role for PmtInfSts as GrpStsSpecified for GrpSts.
        ''' </summary>
        <XmlIgnore()> Public PmtInfStsSpecified As Boolean
        <XmlElement("StsRsnInf")> Public StsRsnInfCollection As New List(Of StatusReasonInformation8)
    End Class

    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class BranchAndFinancialInstitutionIdentification4 : End Class
    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class CashAccount16 : End Class
    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class ClearingSystemIdentification3Choice : End Class
    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class CreditorReferenceInformation2 : End Class
    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class PartyIdentification32 : End Class
    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class ReferredDocumentInformation3 : End Class
    <XmlType([Namespace]:=SchemaVersion_pain_002_001_03)> Public Class RemittanceAmount1 : End Class
    Public Class ReferredDocumentInformation3Collection : Inherits List(Of ReferredDocumentInformation3) : End Class
    Public Class AddtlRmtInfCollection : Inherits List(Of String) : End Class
#End Region
End Namespace
