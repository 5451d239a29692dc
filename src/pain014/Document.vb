' Acts as the XML root element Document and wraps a single creditor payment activation request
' status report. The getter creates an empty report when none is set. MakeSchemaCompliant starts
' the compliance pass at the root by forwarding the call to that report.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlRootAttribute("Document", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01", IsNullable:=False), _
 System.Xml.Serialization.XmlType("Document", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01")> _
Partial Public Class Document
    <System.Xml.Serialization.XmlElementAttribute("CdtrPmtActvtnReqStsRpt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(CreditorPaymentActivationRequestStatusReportV01), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdtrPmtActvtnReqStsRpt As CreditorPaymentActivationRequestStatusReportV01

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CdtrPmtActvtnReqStsRpt() As CreditorPaymentActivationRequestStatusReportV01
        Set(ByVal Value As CreditorPaymentActivationRequestStatusReportV01)
            __CdtrPmtActvtnReqStsRpt = Value
        End Set
        Get
            If __CdtrPmtActvtnReqStsRpt Is Nothing Then
                __CdtrPmtActvtnReqStsRpt = New CreditorPaymentActivationRequestStatusReportV01()
            End If
            Return __CdtrPmtActvtnReqStsRpt
        End Get
    End Property

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Because the call goes through the property, a Document with no report gets an empty one here
    ''' instead of failing on Nothing.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        CdtrPmtActvtnReqStsRpt.MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace
