' Identifies a person by date and place of birth and by any number of other identifiers,
' serialized under the pain.009.001.01 namespace. The Othr identifiers live in a collection whose
' items are written as repeated Othr elements directly inside this element, with no wrapper. Both
' properties create their object on first read, and MakeSchemaCompliant does nothing.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PersonIdentification5", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class PersonIdentification5
		
		<XmlElement(Type:=GetType(DateAndPlaceOfBirth), ElementName:="DtAndPlcOfBirth", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __DtAndPlcOfBirth As DateAndPlaceOfBirth
		
		''' <summary>
		''' XmlElement on a collection field flattens it. Three items give three sibling Othr
		''' elements, and an empty collection writes none.
		''' </summary>
		<XmlElement(Type:=GetType(GenericPersonIdentification1), ElementName:="Othr", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __OthrCollection As GenericPersonIdentification1Collection
		
		<XmlIgnore()>  _
		Public Property DtAndPlcOfBirth As DateAndPlaceOfBirth
			 Get 
				' An empty DateAndPlaceOfBirth created here is then written as a DtAndPlcOfBirth
				' element, so test __DtAndPlcOfBirth to check whether one was given.
				If (__DtAndPlcOfBirth Is Nothing) Then __DtAndPlcOfBirth = new DateAndPlaceOfBirth
				Return __DtAndPlcOfBirth
			End Get
			 Set(value As DateAndPlaceOfBirth)
				__DtAndPlcOfBirth = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property OthrCollection As GenericPersonIdentification1Collection
			 Get 
				' Creating the collection on read lets callers add items without a Nothing check.
				' An empty collection still adds nothing to the output.
				If (__OthrCollection Is Nothing) Then __OthrCollection = new GenericPersonIdentification1Collection
				Return __OthrCollection
			End Get
			 Set(value As GenericPersonIdentification1Collection)
				__OthrCollection = value
			End Set
		End Property
		
		Public Sub MakeSchemaCompliant() 
		End Sub 
	End Class 

End Namespace
