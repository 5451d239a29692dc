' Describes a change of identification by pairing an original and an updated party-and-account
' identification under one Id, with optional free-text additional information. Both nested
' identifications share a type but are separate instances, each created the first time its
' property is read. MakeSchemaCompliant reaches only the updated side, so it guarantees an
' UpdtdPtyAndAcctId element, while the original appears only if it was set or read.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace acmt_022_001_02
    
    <XmlType(TypeName := "IdentificationModification2", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class IdentificationModification2
        
        <XmlElement(ElementName:="Id", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __Id As String
        
        ''' <summary>
        ''' Declared before the updated identification, so XmlSerializer writes OrgnlPtyAndAcctId
        ''' first; swapping the two fields would swap the element order.
        ''' </summary>
        <XmlElement(Type := GetType(IdentificationInformation2), ElementName:="OrgnlPtyAndAcctId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __OrgnlPtyAndAcctId As IdentificationInformation2
        
        <XmlElement(Type := GetType(IdentificationInformation2), ElementName:="UpdtdPtyAndAcctId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __UpdtdPtyAndAcctId As IdentificationInformation2
        
        <XmlElement(ElementName:="AddtlInf", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __AddtlInf As String
        
        <XmlIgnore()>  _
        Public Property Id As String
            Get
                Return __Id
            End Get
            Set
                __Id = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property OrgnlPtyAndAcctId As IdentificationInformation2
            Get
                ' Reading this property, even just to inspect it, creates an empty original
                ' identification that is then written out.
                If __OrgnlPtyAndAcctId Is Nothing Then __OrgnlPtyAndAcctId=new IdentificationInformation2
                Return __OrgnlPtyAndAcctId
            End Get
            Set
                __OrgnlPtyAndAcctId = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property UpdtdPtyAndAcctId As IdentificationInformation2
            Get
                If __UpdtdPtyAndAcctId Is Nothing Then __UpdtdPtyAndAcctId=new IdentificationInformation2
                Return __UpdtdPtyAndAcctId
            End Get
            Set
                __UpdtdPtyAndAcctId = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property AddtlInf As String
            Get
                Return __AddtlInf
            End Get
            Set
                __AddtlInf = Value
            End Set
        End Property
        
        Public Sub New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
            ' Uses the property, so a missing updated identification is created before its own
            ' MakeSchemaCompliant runs; the original identification and the strings are left as
            ' they are.
            UpdtdPtyAndAcctId.MakeSchemaCompliant
        End Sub
    End Class
End Namespace
