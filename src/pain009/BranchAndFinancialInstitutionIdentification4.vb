' Identifies a financial institution, and optionally one of its branches, as nested objects
' serialized under the pain.009.001.01 namespace. Both properties create their object on first
' read. Reading either one therefore makes the matching element appear in the output, even when it
' is empty. MakeSchemaCompliant makes sure FinInstnId exists and passes the call down to it.
' BrnchId stays Nothing unless code has read or set it.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="BranchAndFinancialInstitutionIdentification4", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class BranchAndFinancialInstitutionIdentification4
		
		<XmlElement(Type:=GetType(FinancialInstitutionIdentification7), ElementName:="FinInstnId", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __FinInstnId As FinancialInstitutionIdentification7
		
		<XmlElement(Type:=GetType(BranchData2), ElementName:="BrnchId", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __BrnchId As BranchData2
		
		<XmlIgnore()>  _
		Public Property FinInstnId As FinancialInstitutionIdentification7
			 Get 
				If (__FinInstnId Is Nothing) Then __FinInstnId = new FinancialInstitutionIdentification7
				Return __FinInstnId
			End Get
			 Set(value As FinancialInstitutionIdentification7)
				__FinInstnId = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property BrnchId As BranchData2
			 Get 
				' To test whether a branch was given, check __BrnchId, because reading BrnchId
				' would create one.
				If (__BrnchId Is Nothing) Then __BrnchId = new BranchData2
				Return __BrnchId
			End Get
			 Set(value As BranchData2)
				__BrnchId = value
			End Set
		End Property
		
		Public Sub MakeSchemaCompliant() 
			' Goes through the property rather than the field, so this call cannot fail on a
			' missing FinInstnId.
			FinInstnId.MakeSchemaCompliant
		End Sub 
	End Class 
End Namespace
