' Gives an authorisation either as an Authorisation1Code enum value (Cd) or as proprietary text
' (Prtry), serialized under the pain.009.001.01 namespace. An enum field always holds some value,
' so Cd is paired with __CdSpecified. The serializer matches that flag by name to decide whether
' to write Cd, and the Cd setter turns it on.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Authorisation1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class Authorisation1Choice
		
		<XmlElement(ElementName:="Cd", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Cd As Authorisation1Code
		
		<XmlIgnore(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __CdSpecified As Boolean
		
		<XmlElement(ElementName:="Prtry", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Prtry As String
		
		<XmlIgnore()>  _
		Public Property Cd As Authorisation1Code
			 Get 
				Return __Cd
			End Get
			 Set(value As Authorisation1Code)
				__Cd = value
				' Without this flag the chosen code would be dropped from the output.
				__CdSpecified = True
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
		
		Public Sub MakeSchemaCompliant() 
		End Sub 
	End Class 
End Namespace
