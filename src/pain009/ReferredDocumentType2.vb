' Describes the type of a referred document by a nested code-or-proprietary choice and an optional
' issuer string, serialized under the pain.009.001.01 namespace. CdOrPrtry is created on the first
' read of its property. MakeSchemaCompliant relies on this to make sure the choice exists before
' passing the call down. After that call, the CdOrPrtry element is always written.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ReferredDocumentType2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class ReferredDocumentType2
		
		<XmlElement(Type:=GetType(ReferredDocumentType1Choice), ElementName:="CdOrPrtry", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __CdOrPrtry As ReferredDocumentType1Choice
		
		''' <summary>
		''' Left out of the XML when Nothing, and MakeSchemaCompliant does not touch it.
		''' </summary>
		<XmlElement(ElementName:="Issr", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Issr As String
		
		<XmlIgnore()>  _
		Public Property CdOrPrtry As ReferredDocumentType1Choice
			 Get 
				If (__CdOrPrtry Is Nothing) Then __CdOrPrtry = new ReferredDocumentType1Choice
				Return __CdOrPrtry
			End Get
			 Set(value As ReferredDocumentType1Choice)
				__CdOrPrtry = value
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
			' Goes through the property, so a missing choice is created rather than causing a
			' failure on Nothing.
			CdOrPrtry.MakeSchemaCompliant
		End Sub 
	End Class 
End Namespace
