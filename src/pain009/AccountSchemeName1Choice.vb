' Names an account identification scheme either by code (Cd) or by proprietary text (Prtry). Each
' is mapped to a qualified string element in the pain.009.001.01 namespace. Only the public fields
' are serialized, and the properties are plain pass-throughs marked XmlIgnore.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="AccountSchemeName1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class AccountSchemeName1Choice
		
		''' <summary>
		''' A field left as Nothing is omitted from the XML, while an empty string still writes an
		''' empty element. No code here stops Cd and Prtry from both being set, and in that case
		''' both are written.
		''' </summary>
		<XmlElement(ElementName:="Cd", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Cd As String
		
		<XmlElement(ElementName:="Prtry", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Prtry As String
		
		<XmlIgnore()>  _
		Public Property Cd As String
			 Get 
				Return __Cd
			End Get
			 Set(value As String)
				__Cd = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property Prtry As String
			 Get 
				Return __Prtry
			End Get
			 Set(value As String)
				__Prtry = value
			End Set
		End Property
		
		''' <summary>
		''' Does nothing, so neither string is defaulted or checked.
		''' </summary>
		Public Sub MakeSchemaCompliant() 
		End Sub 
	End Class 
End Namespace
