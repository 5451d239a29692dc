' Identifies a member of a clearing system by a nested clearing-system choice (ClrSysId) and a
' member id string (MmbId), serialized under the pain.009.001.01 namespace. ClrSysId is created on
' the first read of its property, while MmbId is a plain pass-through. MakeSchemaCompliant does
' nothing, so it neither creates ClrSysId nor calls into it.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ClearingSystemMemberIdentification2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class ClearingSystemMemberIdentification2
		
		<XmlElement(Type:=GetType(ClearingSystemIdentification2Choice), ElementName:="ClrSysId", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __ClrSysId As ClearingSystemIdentification2Choice
		
		''' <summary>
		''' Left out of the XML when Nothing, because IsNullable is false.
		''' </summary>
		<XmlElement(ElementName:="MmbId", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __MmbId As String
		
		<XmlIgnore()>  _
		Public Property ClrSysId As ClearingSystemIdentification2Choice
			 Get 
				' Any check of ClrSysId for Nothing sees an object, because this line creates an
				' empty one, so use __ClrSysId to test whether one was given.
				If (__ClrSysId Is Nothing) Then __ClrSysId = new ClearingSystemIdentification2Choice
				Return __ClrSysId
			End Get
			 Set(value As ClearingSystemIdentification2Choice)
				__ClrSysId = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property MmbId As String
			 Get 
				Return __MmbId
			End Get
			 Set(value As String)
				__MmbId = value
			End Set
		End Property
		
		Public Sub MakeSchemaCompliant() 
		End Sub 
	End Class 
End Namespace
