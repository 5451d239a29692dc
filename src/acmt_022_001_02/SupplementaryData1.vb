' Carries supplementary data: an optional place-and-name string and an envelope that holds
' arbitrary XML. MakeSchemaCompliant reads Envlp through its create-on-read property before
' calling into it, so it ensures the envelope exists.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace acmt_022_001_02
    
    <XmlType(TypeName := "SupplementaryData1", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class SupplementaryData1
        
        <XmlElement(ElementName:="PlcAndNm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __PlcAndNm As String
        
        <XmlElement(Type := GetType(SupplementaryDataEnvelope1), ElementName:="Envlp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __Envlp As SupplementaryDataEnvelope1
        
        <XmlIgnore()>  _
        Public Property PlcAndNm As String
            Get
                Return __PlcAndNm
            End Get
            Set
                __PlcAndNm = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property Envlp As SupplementaryDataEnvelope1
            Get
                ' Reading creates an empty envelope, which serializes as an Envlp element with no
                ' content.
                If __Envlp Is Nothing Then __Envlp=new SupplementaryDataEnvelope1
                Return __Envlp
            End Get
            Set
                __Envlp = Value
            End Set
        End Property
        
        Public Sub New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
            ' After this call Envlp is never Nothing; the envelope's own MakeSchemaCompliant does
            ' nothing further.
            Envlp.MakeSchemaCompliant
        End Sub
    End Class
End Namespace
