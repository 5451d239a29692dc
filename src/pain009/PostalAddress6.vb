' Holds a postal address as structured parts (type, department, street, building, post code, town,
' subdivision, country) plus free-form address lines, serialized under the pain.009.001.01
' namespace. Only the public fields reach the XML. The XmlIgnore properties pass values straight
' through, with two exceptions: the AdrTp setter also turns on its Specified flag, and
' AdrLineCollection creates its collection on first read. A string field left as Nothing, or AdrTp
' while unflagged, is left out of the output.
Option Explicit On 
Option Strict On

Imports System.Xml.Serialization
Imports AddressType2Code = SoldeLia.pain014.AddressType2Code
Namespace pain009
	<System.SerializableAttribute(),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PostalAddress6", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class PostalAddress6
		
		''' <summary>
		''' Typed by an alias to the AddressType2Code enum of the pain014 namespace, but written as
		''' a pain.009.001.01 element.
		''' </summary>
		<XmlElement(ElementName:="AdrTp", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __AdrTp As AddressType2Code
		
		''' <summary>
		''' The serializer pairs this flag with __AdrTp by name. While the flag is False, AdrTp is
		''' not written, even though the enum field still holds its zero value.
		''' </summary>
		<XmlIgnore(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __AdrTpSpecified As Boolean
		
		''' <summary>
		''' As with every string field below, Nothing omits the element and an empty string writes
		''' an empty one, since IsNullable is false.
		''' </summary>
		<XmlElement(ElementName:="Dept", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Dept As String
		
		<XmlElement(ElementName:="SubDept", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __SubDept As String
		
		<XmlElement(ElementName:="StrtNm", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __StrtNm As String
		
		<XmlElement(ElementName:="BldgNb", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __BldgNb As String
		
		<XmlElement(ElementName:="PstCd", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __PstCd As String
		
		<XmlElement(ElementName:="TwnNm", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __TwnNm As String
		
		<XmlElement(ElementName:="CtrySubDvsn", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __CtrySubDvsn As String
		
		<XmlElement(ElementName:="Ctry", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Ctry As String
		
		''' <summary>
		''' Each string in the collection becomes its own AdrLine element, in collection order,
		''' directly inside the address. The Type and DataType settings tell the serializer that the
		''' items are strings. Two lines give two AdrLine siblings, and an empty collection gives
		''' none.
		''' </summary>
		<XmlElement(Type:=GetType(String), ElementName:="AdrLine", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __AdrLineCollection As AdrLineCollection
		
		<XmlIgnore()>  _
		Public Property AdrTp As AddressType2Code
			 Get 
				Return __AdrTp
			End Get
			 Set(value As AddressType2Code)
				__AdrTp = value
				' Without this, a chosen address type would be left out of the XML without any
				' error.
				__AdrTpSpecified = True
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property Dept As String
			 Get 
				Return __Dept
			End Get
			 Set(value As String)
				__Dept = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property SubDept As String
			 Get 
				Return __SubDept
			End Get
			 Set(value As String)
				__SubDept = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property StrtNm As String
			 Get 
				Return __StrtNm
			End Get
			 Set(value As String)
				__StrtNm = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property BldgNb As String
			 Get 
				Return __BldgNb
			End Get
			 Set(value As String)
				__BldgNb = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property PstCd As String
			 Get 
				Return __PstCd
			End Get
			 Set(value As String)
				__PstCd = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property TwnNm As String
			 Get 
				Return __TwnNm
			End Get
			 Set(value As String)
				__TwnNm = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property CtrySubDvsn As String
			 Get 
				Return __CtrySubDvsn
			End Get
			 Set(value As String)
				__CtrySubDvsn = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property Ctry As String
			 Get 
				Return __Ctry
			End Get
			 Set(value As String)
				__Ctry = value
			End Set
		End Property
		
		<XmlIgnore()>  _
		Public Property AdrLineCollection As AdrLineCollection
			 Get 
				' Creating the collection on read lets callers add lines without a Nothing check.
				' An empty collection still writes nothing, so the read alone does not change the
				' output.
				If (__AdrLineCollection Is Nothing) Then __AdrLineCollection = new AdrLineCollection
				Return __AdrLineCollection
			End Get
			 Set(value As AdrLineCollection)
				' Assigning Nothing is allowed. The next read of the property then creates a fresh
				' empty collection.
				__AdrLineCollection = value
			End Set
		End Property
		
		''' <summary>
		''' Does nothing, so no member is created or defaulted, and an address with no values set
		''' serializes as an empty element.
		''' </summary>
		Public Sub MakeSchemaCompliant() 
		End Sub 
	End Class 

End Namespace
