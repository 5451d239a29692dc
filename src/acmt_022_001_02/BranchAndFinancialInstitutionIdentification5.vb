' Wraps a financial institution identification and an optional branch for XML serialization. The
' public fields carry the element mapping, and the properties create a child object when it is
' read. MakeSchemaCompliant forces the institution part to exist and passes the call on to it,
' leaving the branch untouched.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace acmt_022_001_02
    
    <XmlType(TypeName := "BranchAndFinancialInstitutionIdentification5", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class BranchAndFinancialInstitutionIdentification5
        
        <XmlElement(Type := GetType(FinancialInstitutionIdentification8), ElementName:="FinInstnId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __FinInstnId As FinancialInstitutionIdentification8
        
        <XmlElement(Type := GetType(BranchData2), ElementName:="BrnchId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __BrnchId As BranchData2
        
        <XmlIgnore()>  _
        Public Property FinInstnId As FinancialInstitutionIdentification8
            Get
                ' Reading the property creates an empty child when none exists, so even a
                ' read-only access makes the element appear in the next serialized output.
                If __FinInstnId Is Nothing Then __FinInstnId=new FinancialInstitutionIdentification8
                Return __FinInstnId
            End Get
            Set
                __FinInstnId = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property BrnchId As BranchData2
            Get
                If __BrnchId Is Nothing Then __BrnchId=new BranchData2
                Return __BrnchId
            End Get
            Set
                __BrnchId = Value
            End Set
        End Property
        
        Public Sub New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
            ' Goes through the property rather than the field, so a missing FinInstnId is created
            ' first and then made compliant; BrnchId stays Nothing if it was never read.
            FinInstnId.MakeSchemaCompliant
        End Sub
    End Class
End Namespace
