' Identifies a financial institution by a free-form Id, an optional scheme-name choice and an
' optional issuer, serialized under the pain.009.001.01 namespace. The serializer sees only the
' public fields. The properties are pass-throughs, except SchmeNm, which creates its object on
' first read. MakeSchemaCompliant does nothing, so no member is created, defaulted or checked.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Namespace pain009

	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericFinancialIdentification1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class GenericFinancialIdentification1
		
		''' <summary>
		''' Written as the Id element when it is not Nothing. No code in this class sets a default
		''' for it.
		''' </summary>
		<XmlElement(ElementName:="Id", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Id As String
		
		<XmlElement(Type:=GetType(FinancialIdentificationSchemeName1Choice), ElementName:="SchmeNm", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __SchmeNm As FinancialIdentificationSchemeName1Choice
		
		''' <summary>
		''' Omitted when Nothing, like Id, since IsNullable is false.
		''' </summary>
		<XmlElement(ElementName:="Issr", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Issr As String
		
		<XmlIgnore()>  _
		Public Property Id As String
			 Get 
				Return __Id
			End Get
			 Set(value As String)
				__Id = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property SchmeNm As FinancialIdentificationSchemeName1Choice
			 Get 
				' Any read, even one made only to test for a value, leaves an empty SchmeNm object
				' behind, which is then written as an empty SchmeNm element, so test __SchmeNm
				' instead.
				If (__SchmeNm Is Nothing) Then __SchmeNm = new FinancialIdentificationSchemeName1Choice
				Return __SchmeNm
			End Get
			 Set(value As FinancialIdentificationSchemeName1Choice)
				__SchmeNm = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property Issr As String
			 Get 
				Return __Issr
			End Get
			 Set(value As String)
				__Issr = value
			End Set
		End Property
		
		Public Sub MakeSchemaCompliant() 
		End Sub 
	End Class 
End Namespace
