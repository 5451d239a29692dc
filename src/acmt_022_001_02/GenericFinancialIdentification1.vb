' Holds a free-form financial identifier with an optional scheme name and issuer for XML
' serialization. XmlSerializer writes the public fields in declaration order, which gives the
' element order Id, SchmeNm, Issr. The XmlIgnore properties wrap those fields and create the
' scheme name the first time it is read.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace acmt_022_001_02
    
    <XmlType(TypeName := "GenericFinancialIdentification1", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class GenericFinancialIdentification1
        
        ''' <summary>
        ''' Left as Nothing, the element is omitted because IsNullable is false.
        ''' </summary>
        <XmlElement(ElementName:="Id", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __Id As String
        
        <XmlElement(Type := GetType(FinancialIdentificationSchemeName1Choice), ElementName:="SchmeNm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __SchmeNm As FinancialIdentificationSchemeName1Choice
        
        <XmlElement(ElementName:="Issr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __Issr As String
        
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
        Public Property SchmeNm As FinancialIdentificationSchemeName1Choice
            Get
                ' Any read creates an empty scheme-name choice, which is then serialized as an
                ' SchmeNm element with no content. Assigning Nothing through the setter removes it
                ' again.
                If __SchmeNm Is Nothing Then __SchmeNm=new FinancialIdentificationSchemeName1Choice
                Return __SchmeNm
            End Get
            Set
                __SchmeNm = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property Issr As String
            Get
                Return __Issr
            End Get
            Set
                __Issr = Value
            End Set
        End Property
        
        Public Sub New()
        End Sub
        
        ''' <summary>
        ''' Empty, so a missing scheme name is not created here and the Id is not checked.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace
