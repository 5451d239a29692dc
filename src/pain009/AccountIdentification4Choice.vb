' Holds an account identifier as either an IBAN string or a nested Othr identification, for XML
' serialization in the pain.009.001.01 namespace. The serializer reads and writes only the public
' double-underscore fields. The same-named properties are marked XmlIgnore and serve calling code.
' MakeSchemaCompliant looks only at the IBAN field to decide whether to fill in the Othr branch,
' and the Othr property creates its object on first read.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="AccountIdentification4Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class AccountIdentification4Choice
		
		''' <summary>
		''' IsNullable is false, so Nothing leaves the IBAN element out. Setting Othr does not clear
		''' this field, so both elements are written when both are set.
		''' </summary>
		<XmlElement(ElementName:="IBAN", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __IBAN As String
		
		<XmlElement(Type:=GetType(GenericAccountIdentification1), ElementName:="Othr", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Othr As GenericAccountIdentification1
		
		<XmlIgnore()>  _
		Public Property IBAN As String
			 Get 
				Return __IBAN
			End Get
			 Set(value As String)
				__IBAN = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property Othr As GenericAccountIdentification1
			 Get 
				' Reading Othr just to test it leaves an empty object behind, which is then
				' written as an empty Othr element, so test __Othr to check whether one was given.
				If (__Othr Is Nothing) Then __Othr = new GenericAccountIdentification1
				Return __Othr
			End Get
			 Set(value As GenericAccountIdentification1)
				__Othr = value
			End Set
		End Property
		
		Public Sub MakeSchemaCompliant() 
			' Reading Othr creates it when missing, so when IBAN is Nothing, after this call __Othr is
			' never Nothing and an Othr element is written.
			If __IBAN Is Nothing Then Othr.MakeSchemaCompliant
		End Sub 
	End Class 
End Namespace
