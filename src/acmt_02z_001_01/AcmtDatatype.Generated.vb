' These classes map the acmt.02z.001.01 Report XML namespace onto .NET objects for XmlSerializer,
' with Document as the root element. XmlSerializer reads and writes the public double-underscore
' fields, because each wrapping property carries XmlIgnore. Getters for object-typed members
' create an empty child on first read, and a non-Nothing child is written as an element.
' MakeSchemaCompliant walks down from Document and creates certain required branches through those
' getters: the report, Assgnr, Assgne, a Pty when a Party12Choice is empty, and an Othr when an
' account has no IBAN. Branches that are optional are visited only when they already exist.
' Calling Document.MakeSchemaCompliant before serializing therefore decides which empty elements
' appear in the output.
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.ComponentModel

Namespace acmt_02z_001_01
''' <summary>
''' Holds two optional string elements, Cd and Prtry. Nothing in the class checks how many of them
''' are set. A string left as Nothing is omitted from the XML, because IsNullable is False.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="OrganisationIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class OrganisationIdentificationSchemeName1Choice
	
	''' <summary>
	''' XmlSerializer binds this public field, not the Cd property, and writes it under ElementName
	''' Cd in the qualified Report namespace; the field name itself never appears in the XML.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Cd As String
	
	''' <summary>
	''' Plain pass-through to __Cd with no lazy creation, so it returns Nothing when no Cd element
	''' was read.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Cd() As String 
		Get
			Return Me.__Cd
		End Get
		Set
			Me.__Cd = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Prtry As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Prtry() As String 
		Get
			Return Me.__Prtry
		End Get
		Set
			Me.__Prtry = Value
		End Set
	End Property
	
	''' <summary>
	''' XmlSerializer needs a public parameterless constructor to create instances while
	''' deserializing.
	''' </summary>
	Public Sub New()
		MyBase.New
		
	End Sub
	''' <summary>
	''' There are no child objects to visit, so this does nothing.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		
	End Sub
End Class

''' <summary>
''' Holds an organisation identification (OrgId) and a private identification (PrvtId). Both are
''' object members that their getters create lazily.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Party11Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class Party11Choice
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgId", IsNullable:=false, Type:=GetType(OrganisationIdentification8), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __OrgId As OrganisationIdentification8
	
	''' <summary>
	''' Reading OrgId while __OrgId is Nothing creates and keeps an empty
	''' OrganisationIdentification8, so even a read makes XmlSerializer emit an OrgId element. Test
	''' __OrgId directly to check presence without that side effect.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property OrgId() As OrganisationIdentification8 
		Get
			If (Me.__OrgId Is Nothing) Then
				Me.__OrgId = New OrganisationIdentification8
			End If
			Return Me.__OrgId
		End Get
		Set
			Me.__OrgId = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="PrvtId", IsNullable:=false, Type:=GetType(PersonIdentification5), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __PrvtId As PersonIdentification5
	
	''' <summary>
	''' Same lazy pattern as OrgId: any read materializes a PrvtId element.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property PrvtId() As PersonIdentification5 
		Get
			If (Me.__PrvtId Is Nothing) Then
				Me.__PrvtId = New PersonIdentification5
			End If
			Return Me.__PrvtId
		End Get
		Set
			Me.__PrvtId = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	''' <summary>
	''' Uses the backing fields, not the properties, so only branches that already exist are visited
	''' and no empty OrgId or PrvtId is created. With both fields Nothing, the call does nothing.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		If Me.__OrgId IsNot Nothing Then Me.__OrgId.MakeSchemaCompliant()
		If Me.__PrvtId IsNot Nothing Then Me.__PrvtId.MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Pairs a clearing system identifier, ClrSysId, which is created on first read, with the member id
''' string MmbId.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="ClearingSystemMemberIdentification2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class ClearingSystemMemberIdentification2
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="ClrSysId", IsNullable:=false, Type:=GetType(ClearingSystemIdentification2Choice), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __ClrSysId As ClearingSystemIdentification2Choice
	
	''' <summary>
	''' Any read of ClrSysId leaves a non-Nothing child, which is then serialized.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property ClrSysId() As ClearingSystemIdentification2Choice 
		Get
			If (Me.__ClrSysId Is Nothing) Then
				Me.__ClrSysId = New ClearingSystemIdentification2Choice
			End If
			Return Me.__ClrSysId
		End Get
		Set
			Me.__ClrSysId = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="MmbId", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __MmbId As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property MmbId() As String 
		Get
			Return Me.__MmbId
		End Get
		Set
			Me.__MmbId = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	''' <summary>
	''' Does not visit or create ClrSysId.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		
	End Sub
End Class

''' <summary>
''' Carries several ways of naming an institution: the BICFI and Nm strings plus the ClrSysMmbId,
''' PstlAdr and Othr objects. Each of the three object members is created on the first read of its
''' property.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="FinancialInstitutionIdentification8", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class FinancialInstitutionIdentification8
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="BICFI", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __BICFI As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property BICFI() As String 
		Get
			Return Me.__BICFI
		End Get
		Set
			Me.__BICFI = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="ClrSysMmbId", IsNullable:=false, Type:=GetType(ClearingSystemMemberIdentification2), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __ClrSysMmbId As ClearingSystemMemberIdentification2
	
	''' <summary>
	''' Reading this getter attaches an empty ClrSysMmbId, which then appears in the output even if
	''' none of its members is filled.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property ClrSysMmbId() As ClearingSystemMemberIdentification2 
		Get
			If (Me.__ClrSysMmbId Is Nothing) Then
				Me.__ClrSysMmbId = New ClearingSystemMemberIdentification2
			End If
			Return Me.__ClrSysMmbId
		End Get
		Set
			Me.__ClrSysMmbId = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Nm As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Nm() As String 
		Get
			Return Me.__Nm
		End Get
		Set
			Me.__Nm = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="PstlAdr", IsNullable:=false, Type:=GetType(PostalAddress6), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __PstlAdr As PostalAddress6
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property PstlAdr() As PostalAddress6 
		Get
			If (Me.__PstlAdr Is Nothing) Then
				Me.__PstlAdr = New PostalAddress6
			End If
			Return Me.__PstlAdr
		End Get
		Set
			Me.__PstlAdr = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Othr", IsNullable:=false, Type:=GetType(GenericFinancialIdentification1), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Othr As GenericFinancialIdentification1
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Othr() As GenericFinancialIdentification1 
		Get
			If (Me.__Othr Is Nothing) Then
				Me.__Othr = New GenericFinancialIdentification1
			End If
			Return Me.__Othr
		End Get
		Set
			Me.__Othr = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	''' <summary>
	''' Does nothing; ClrSysMmbId, PstlAdr and Othr are neither visited nor created here.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		
	End Sub
End Class

''' <summary>
''' Identifies an organisation by the AnyBIC string and a list of generic identifications.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="OrganisationIdentification8", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class OrganisationIdentification8
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="AnyBIC", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __AnyBIC As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property AnyBIC() As String 
		Get
			Return Me.__AnyBIC
		End Get
		Set
			Me.__AnyBIC = Value
		End Set
	End Property
	
	''' <summary>
	''' XmlElementAttribute sits on a collection field without an XmlArray wrapper. Each
	''' GenericOrganisationIdentification1 item is therefore written as its own repeated Othr
	''' element directly under the parent. On reading, all Othr elements are gathered back into this
	''' one collection.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(GenericOrganisationIdentification1), ElementName:="Othr", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __OthrCollection As GenericOrganisationIdentification1Collection
	
	''' <summary>
	''' Creates an empty collection on first read, so callers can Add items without a null check. An
	''' empty collection writes no Othr elements.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property OthrCollection() As GenericOrganisationIdentification1Collection 
		Get
			If (Me.__OthrCollection Is Nothing) Then
				Me.__OthrCollection = New GenericOrganisationIdentification1Collection
			End If
			Return Me.__OthrCollection
		End Get
		Set
			Me.__OthrCollection = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	''' <summary>
	''' Called from Party11Choice when OrgId exists; it visits neither AnyBIC nor the Othr items.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		
	End Sub
End Class

''' <summary>
''' Same two-string shape as OrganisationIdentificationSchemeName1Choice, but mapped to its own XML
''' type name, so the two classes are not interchangeable for XmlSerializer.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="FinancialIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class FinancialIdentificationSchemeName1Choice
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Cd As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Cd() As String 
		Get
			Return Me.__Cd
		End Get
		Set
			Me.__Cd = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Prtry As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Prtry() As String 
		Get
			Return Me.__Prtry
		End Get
		Set
			Me.__Prtry = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	Public Sub MakeSchemaCompliant()
		
	End Sub
End Class

''' <summary>
''' Identifies an account by a free Id string, an optional scheme name (SchmeNm, created lazily) and
''' an issuer string, Issr.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericAccountIdentification1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class GenericAccountIdentification1
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Id As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Id() As String 
		Get
			Return Me.__Id
		End Get
		Set
			Me.__Id = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="SchmeNm", IsNullable:=false, Type:=GetType(AccountSchemeName1Choice), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __SchmeNm As AccountSchemeName1Choice
	
	''' <summary>
	''' Reading SchmeNm attaches an empty AccountSchemeName1Choice, which will then be written as a
	''' SchmeNm element.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property SchmeNm() As AccountSchemeName1Choice 
		Get
			If (Me.__SchmeNm Is Nothing) Then
				Me.__SchmeNm = New AccountSchemeName1Choice
			End If
			Return Me.__SchmeNm
		End Get
		Set
			Me.__SchmeNm = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Issr As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Issr() As String 
		Get
			Return Me.__Issr
		End Get
		Set
			Me.__Issr = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	''' <summary>
	''' Reached from AccountIdentification4Choice when IBAN is Nothing. It changes nothing, so an
	''' Othr created there keeps Id as Nothing.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		
	End Sub
End Class

''' <summary>
''' Identifies an account either by an IBAN string or by a generic Othr identification.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="AccountIdentification4Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class AccountIdentification4Choice
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="IBAN", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __IBAN As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property IBAN() As String 
		Get
			Return Me.__IBAN
		End Get
		Set
			Me.__IBAN = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Othr", IsNullable:=false, Type:=GetType(GenericAccountIdentification1), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Othr As GenericAccountIdentification1
	
	''' <summary>
	''' A read of Othr creates it, so code that only inspects this property can end up emitting both
	''' IBAN and Othr.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Othr() As GenericAccountIdentification1 
		Get
			If (Me.__Othr Is Nothing) Then
				Me.__Othr = New GenericAccountIdentification1
			End If
			Return Me.__Othr
		End Get
		Set
			Me.__Othr = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	''' <summary>
	''' When IBAN is Nothing, this goes through the Othr property rather than the field, which
	''' creates an empty GenericAccountIdentification1 if none exists. The account therefore ends up
	''' with at least one of IBAN or Othr. When IBAN is set, Othr is neither created nor visited,
	''' even if it already holds data.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		If Me.__IBAN Is Nothing Then Me.Othr.MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Describes a branch with an Id string, a name string and a postal address that is created lazily.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="BranchData2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class BranchData2
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Id As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Id() As String 
		Get
			Return Me.__Id
		End Get
		Set
			Me.__Id = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Nm As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Nm() As String 
		Get
			Return Me.__Nm
		End Get
		Set
			Me.__Nm = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="PstlAdr", IsNullable:=false, Type:=GetType(PostalAddress6), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __PstlAdr As PostalAddress6
	
	''' <summary>
	''' Any read of PstlAdr leaves an empty PostalAddress6 that will be serialized.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property PstlAdr() As PostalAddress6 
		Get
			If (Me.__PstlAdr Is Nothing) Then
				Me.__PstlAdr = New PostalAddress6
			End If
			Return Me.__PstlAdr
		End Get
		Set
			Me.__PstlAdr = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	''' <summary>
	''' Does nothing; PstlAdr is not visited.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		
	End Sub
End Class

''' <summary>
''' XmlRootAttribute makes instances serialize as a top-level Document element in the Report
''' namespace, with the report held in one child element. Unlike the other classes here, it carries
''' no EditorBrowsable attribute.
''' </summary>
<System.Xml.Serialization.XmlRootAttribute(ElementName:="Document", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Document", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.Serializable()>  _
Public Class Document
	
	''' <summary>
	''' The only payload of the document. Its element name, AcctSwtchngInfSvcRptV01, is what
	''' XmlSerializer expects as the first child of Document.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="AcctSwtchngInfSvcRptV01", IsNullable:=false, Type:=GetType(AccountSwitchingInformationServiceResponseV01_Flow5_Report), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __AcctSwtchngInfSvcRptV01 As AccountSwitchingInformationServiceResponseV01_Flow5_Report
	
	''' <summary>
	''' Created on first read, so a freshly constructed Document serializes with an empty report
	''' element once this property has been touched.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property AcctSwtchngInfSvcRptV01() As AccountSwitchingInformationServiceResponseV01_Flow5_Report 
		Get
			If (Me.__AcctSwtchngInfSvcRptV01 Is Nothing) Then
				Me.__AcctSwtchngInfSvcRptV01 = New AccountSwitchingInformationServiceResponseV01_Flow5_Report
			End If
			Return Me.__AcctSwtchngInfSvcRptV01
		End Get
		Set
			Me.__AcctSwtchngInfSvcRptV01 = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	''' <summary>
	''' Goes through the property, so an empty report object is created when none was set, and then
	''' that object's MakeSchemaCompliant is called. This is where the walk down the tree starts.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		Me.AcctSwtchngInfSvcRptV01.MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Records who created and assigned a message and when: a MsgId string, the CreDtTm timestamp, and
''' the parties Cretr, FrstAgt, Assgnr and Assgne.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="IdentificationAssignment2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class IdentificationAssignment2
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="MsgId", IsNullable:=false, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __MsgId As String
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property MsgId() As String 
		Get
			Return Me.__MsgId
		End Get
		Set
			Me.__MsgId = Value
		End Set
	End Property
	
	''' <summary>
	''' Date is a value type and can never be Nothing. Whether the element is written depends on
	''' __CreDtTmSpecified instead. DataType dateTime makes XmlSerializer use the XML Schema
	''' dateTime text form.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="CreDtTm", IsNullable:=false, DataType:="dateTime", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __CreDtTm As Date
	
	''' <summary>
	''' XmlSerializer pairs a Boolean member named after another member plus Specified with that
	''' member. CreDtTm is written only while this flag is True, and reading a CreDtTm element sets
	''' it to True. XmlIgnore keeps the flag itself out of the XML.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __CreDtTmSpecified As Boolean
	
	''' <summary>
	''' Each assignment also marks the value as specified. No property path clears the flag, so to
	''' drop the element, set __CreDtTmSpecified to False directly.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property CreDtTm() As Date 
		Get
			Return Me.__CreDtTm
		End Get
		Set
			Me.__CreDtTm = value
			Me.__CreDtTmSpecified = true
		End Set
	End Property
	
	''' <summary>
	''' Exposes the same stored value in UTC. The setter stores value.ToLocalTime and the getter
	''' returns ToUniversalTime. For example, on a machine at UTC+2, assigning 10:00 UTC stores
	''' 12:00 local, and reading back gives 10:00 UTC. A value of Kind Unspecified is treated as UTC
	''' by ToLocalTime but as local by ToUniversalTime.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property CreDtTmUtc() As Date 
		Get
			Return Me.__CreDtTm.ToUniversalTime
		End Get
		Set
			Me.__CreDtTm = value.ToLocalTime
			Me.__CreDtTmSpecified = true
		End Set
	End Property
	
	''' <summary>
	''' The creator, Cretr, is lazily created like the other Party12Choice members, but
	''' MakeSchemaCompliant never touches it.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Cretr", IsNullable:=false, Type:=GetType(Party12Choice), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Cretr As Party12Choice
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Cretr() As Party12Choice 
		Get
			If (Me.__Cretr Is Nothing) Then
				Me.__Cretr = New Party12Choice
			End If
			Return Me.__Cretr
		End Get
		Set
			Me.__Cretr = Value
		End Set
	End Property
	
	''' <summary>
	''' The first agent, FrstAgt, is created on first read. It is not visited by
	''' MakeSchemaCompliant, so it appears only when code has set it or read it.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="FrstAgt", IsNullable:=false, Type:=GetType(BranchAndFinancialInstitutionIdentification5), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __FrstAgt As BranchAndFinancialInstitutionIdentification5
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property FrstAgt() As BranchAndFinancialInstitutionIdentification5 
		Get
			If (Me.__FrstAgt Is Nothing) Then
				Me.__FrstAgt = New BranchAndFinancialInstitutionIdentification5
			End If
			Return Me.__FrstAgt
		End Get
		Set
			Me.__FrstAgt = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Assgnr", IsNullable:=false, Type:=GetType(Party12Choice), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Assgnr As Party12Choice
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Assgnr() As Party12Choice 
		Get
			If (Me.__Assgnr Is Nothing) Then
				Me.__Assgnr = New Party12Choice
			End If
			Return Me.__Assgnr
		End Get
		Set
			Me.__Assgnr = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Assgne", IsNullable:=false, Type:=GetType(Party12Choice), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Assgne As Party12Choice
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Assgne() As Party12Choice 
		Get
			If (Me.__Assgne Is Nothing) Then
				Me.__Assgne = New Party12Choice
			End If
			Return Me.__Assgne
		End Get
		Set
			Me.__Assgne = Value
		End Set
	End Property
	
	''' <summary>
	''' The XmlSerializer path also runs this constructor, so a deserialized instance starts with
	''' the current time before any CreDtTm element overwrites it.
	''' </summary>
	Public Sub New()
		MyBase.New
		' Assigns the field directly, bypassing the setter. __CreDtTmSpecified therefore stays
		' False, and the timestamp is not emitted until CreDtTm or CreDtTmUtc is assigned or the
		' element is read from XML.
		Me.__CreDtTm = DateTime.Now
		
	End Sub
	''' <summary>
	''' Uses the Assgnr and Assgne properties, so both are created if missing and are always present
	''' after this call. Cretr and FrstAgt are neither created nor visited.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		Me.Assgnr.MakeSchemaCompliant()
		Me.Assgne.MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Identifies a party either as a general party (Pty) or as a financial institution agent (Agt).
''' Both are created lazily by their getters.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Party12Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Serializable()>  _
Public Class Party12Choice
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Pty", IsNullable:=false, Type:=GetType(PartyIdentification43), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Pty As PartyIdentification43
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Pty() As PartyIdentification43 
		Get
			' Reading Pty while it is Nothing attaches a new PartyIdentification43;
			' MakeSchemaCompliant relies on this to fill an empty choice.
			If (Me.__Pty Is Nothing) Then
				Me.__Pty = New PartyIdentification43
			End If
			Return Me.__Pty
		End Get
		Set
			Me.__Pty = Value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(ElementName:="Agt", IsNullable:=false, Type:=GetType(BranchAndFinancialInstitutionIdentification5), [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public __Agt As BranchAndFinancialInstitutionIdentification5
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property Agt() As BranchAndFinancialInstitutionIdentification5 
		Get
			If (Me.__Agt Is Nothing) Then
				Me.__Agt = New BranchAndFinancialInstitutionIdentification5
			End If
			Return Me.__Agt
		End Get
		Set
			Me.__Agt = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New
		
	End Sub
	Public Sub MakeSchemaCompliant()
		' Visits Pty unless only Agt is set. With both Nothing, the property creates an empty Pty
		' and visits it. With Agt set and Pty Nothing, Pty is skipped and stays Nothing. With Pty
		' set, with or without Agt, the existing Pty is visited and nothing new is created.
		If Me.__Agt Is Nothing OrElse Me.__Pty IsNot Nothing Then Me.Pty.MakeSchemaCompliant()
		' Agt is visited only when it already exists, so this line never creates one.
		If Me.__Agt IsNot Nothing Then Me.Agt.MakeSchemaCompliant()
	End Sub
End Class
End Namespace
