' Groups the reference strings for a payment (instruction, end-to-end, transaction and
' clearing-system references) with the first agent's institution identification for XML
' serialization. The public fields carry the element names and their order. The XmlIgnore
' properties pass values straight through, except FrstAgt, which creates its value the first time
' it is read. MakeSchemaCompliant does nothing, so the first agent is never forced into the
' output.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace acmt_022_001_02
    
    <XmlType(TypeName := "PaymentIdentification4", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class PaymentIdentification4
        
        ''' <summary>
        ''' XmlSerializer skips every string field left as Nothing, so any subset of the four
        ''' references can be sent, and declaration order fixes their element order.
        ''' </summary>
        <XmlElement(ElementName:="InstrId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __InstrId As String
        
        <XmlElement(ElementName:="EndToEndId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __EndToEndId As String
        
        <XmlElement(ElementName:="TxId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __TxId As String
        
        <XmlElement(ElementName:="ClrSysRef", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __ClrSysRef As String
        
        ''' <summary>
        ''' MakeSchemaCompliant here does not reach into FrstAgt, so the agent's FinInstnId is
        ''' created only if the caller reads it or calls the agent's own MakeSchemaCompliant.
        ''' </summary>
        <XmlElement(Type := GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="FrstAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __FrstAgt As BranchAndFinancialInstitutionIdentification5
        
        <XmlIgnore()>  _
        Public Property InstrId As String
            Get
                Return __InstrId
            End Get
            Set
                __InstrId = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property EndToEndId As String
            Get
                Return __EndToEndId
            End Get
            Set
                __EndToEndId = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property TxId As String
            Get
                Return __TxId
            End Get
            Set
                __TxId = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property ClrSysRef As String
            Get
                Return __ClrSysRef
            End Get
            Set
                __ClrSysRef = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property FrstAgt As BranchAndFinancialInstitutionIdentification5
            Get
                ' A read with no agent set builds an empty
                ' BranchAndFinancialInstitutionIdentification5, which serializes as an FrstAgt
                ' element with no children unless its own MakeSchemaCompliant is called.
                If __FrstAgt Is Nothing Then __FrstAgt=new BranchAndFinancialInstitutionIdentification5
                Return __FrstAgt
            End Get
            Set
                __FrstAgt = Value
            End Set
        End Property
        
        Public Sub New()
        End Sub
        
        ''' <summary>
        ''' Empty: the references are not checked and FrstAgt is not touched.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace
