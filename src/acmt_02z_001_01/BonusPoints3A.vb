Option Strict On
Option Explicit On

Namespace acmt_02z_001_01
	
	'''<summary>
	''' A Collection of string objects.
	'''</summary>
	<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class AdrLineCollection
		Inherits ArrayList 
		
		''' <summary>
		''' The typed Add, Insert, Remove and Item only shadow ArrayList's members. Code holding
		''' this list as an ArrayList or IList can still store items that are not strings, and the
		''' typed Item getter then converts them with CType.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub
		
		'''<summary>
		''' Adds a string to this collection.
		'''</summary>
		Public Shadows Function Add(ByVal obj As String) As String
			' Returns the same instance it was given. Nothing is accepted and stored as an item.
			MyBase.Add(obj)
			Return obj
		End Function
		
		'''<summary>
		''' Inserts a string to this collection.
		'''</summary>		
		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As String)
			' ArrayList.Insert accepts an index from 0 to Count. With 3 items, index 3 appends and
			' index 4 throws ArgumentOutOfRangeException.
			MyBase.Insert(index, obj)
		End Sub
		
		'''<summary>
		''' Removes a string from this collection.
		'''</summary>		
		Public Shadows Sub Remove(ByVal obj As String)
			' Removes only the first item equal to obj. If none matches, nothing happens and no
			' error is raised.
			MyBase.Remove(obj)
		End Sub
		
		Public Shadows Default Property Item(ByVal index As Integer) As String
			Get
				Return CType(MyBase.Item(index), String)
			End Get
			Set
				MyBase.Item(index) = value
			End Set
		End Property 
	End Class
	
	'''<summary>
	''' A Collection of GenericOrganisationIdentification1 objects.
	'''</summary>
	<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class GenericOrganisationIdentification1Collection
		Inherits ArrayList 
		
		''' <summary>
		''' Same shadowing rule as AdrLineCollection: items added through an ArrayList reference
		''' bypass the typed Add. The typed Item getter throws InvalidCastException for any item
		''' that is not a GenericOrganisationIdentification1.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub
		
		'''<summary>
		''' Adds a GenericOrganisationIdentification1 to this collection.
		'''</summary>
		Public Shadows Function Add(ByVal obj As GenericOrganisationIdentification1) As GenericOrganisationIdentification1
			MyBase.Add(obj)
			Return obj
		End Function
		
		'''<summary>
		''' Adds a new GenericOrganisationIdentification1 to this collection.
		'''</summary>
		Public Shadows Function Add() As GenericOrganisationIdentification1
			' The new item starts empty and is already in the list, so the caller fills it in
			' through the returned reference.
			Return Add(New GenericOrganisationIdentification1)
		End Function
		
		'''<summary>
		''' Inserts a new GenericOrganisationIdentification1 to this collection.
		'''</summary>		
		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As GenericOrganisationIdentification1)
			MyBase.Insert(index, obj)
		End Sub
		
		'''<summary>
		''' Removes a GenericOrganisationIdentification1 from this collection.
		'''</summary>		
		Public Shadows Sub Remove(ByVal obj As GenericOrganisationIdentification1)
			MyBase.Remove(obj)
		End Sub
		
		Public Shadows Default Property Item(ByVal index As Integer) As GenericOrganisationIdentification1
			Get
				Return CType(MyBase.Item(index), GenericOrganisationIdentification1)
			End Get
			Set
				MyBase.Item(index) = value
			End Set
		End Property 
	End Class
	
	'''<summary>
	''' A Collection of SupplementaryData1 objects.
	'''</summary>
	<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class SupplementaryData1Collection
		Inherits ArrayList 
		
		''' <summary>
		''' Same typed-wrapper and shadowing rules as GenericOrganisationIdentification1Collection.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub
		
		'''<summary>
		''' Adds a SupplementaryData1 to this collection.
		'''</summary>
		Public Shadows Function Add(ByVal obj As SupplementaryData1) As SupplementaryData1
			MyBase.Add(obj)
			Return obj
		End Function
		
		'''<summary>
		''' Adds a new SupplementaryData1 to this collection.
		'''</summary>
		Public Shadows Function Add() As SupplementaryData1
			Return Add(New SupplementaryData1)
		End Function
		
		'''<summary>
		''' Inserts a new SupplementaryData1 to this collection.
		'''</summary>		
		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As SupplementaryData1)
			MyBase.Insert(index, obj)
		End Sub
		
		'''<summary>
		''' Removes a SupplementaryData1 from this collection.
		'''</summary>		
		Public Shadows Sub Remove(ByVal obj As SupplementaryData1)
			MyBase.Remove(obj)
		End Sub
		
		Public Shadows Default Property Item(ByVal index As Integer) As SupplementaryData1
			Get
				Return CType(MyBase.Item(index), SupplementaryData1)
			End Get
			Set
				MyBase.Item(index) = value
			End Set
		End Property 
	End Class
	
	'''<summary>
	''' A Collection of PaymentIdentification4 objects.
	'''</summary>
	<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class PaymentIdentification4Collection
		Inherits ArrayList 
		
		''' <summary>
		''' Same typed-wrapper rules as GenericOrganisationIdentification1Collection.
		''' OriginalTransactionReference18 serializes this list through its OrgnlTx field.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub
		
		'''<summary>
		''' Adds a PaymentIdentification4 to this collection.
		'''</summary>
		Public Shadows Function Add(ByVal obj As PaymentIdentification4) As PaymentIdentification4
			MyBase.Add(obj)
			Return obj
		End Function
		
		'''<summary>
		''' Adds a new PaymentIdentification4 to this collection.
		'''</summary>
		Public Shadows Function Add() As PaymentIdentification4
			Return Add(New PaymentIdentification4)
		End Function
		
		'''<summary>
		''' Inserts a new PaymentIdentification4 to this collection.
		'''</summary>		
		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As PaymentIdentification4)
			MyBase.Insert(index, obj)
		End Sub
		
		'''<summary>
		''' Removes a PaymentIdentification4 from this collection.
		'''</summary>		
		Public Shadows Sub Remove(ByVal obj As PaymentIdentification4)
			MyBase.Remove(obj)
		End Sub
		
		Public Shadows Default Property Item(ByVal index As Integer) As PaymentIdentification4
			Get
				Return CType(MyBase.Item(index), PaymentIdentification4)
			End Get
			Set
				MyBase.Item(index) = value
			End Set
		End Property 
	End Class
	
	'''<summary>
	''' A Collection of GenericPersonIdentification1 objects.
	'''</summary>
	<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class GenericPersonIdentification1Collection
		Inherits ArrayList 
		
		''' <summary>
		''' Same typed-wrapper and shadowing rules as GenericOrganisationIdentification1Collection.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub
		
		'''<summary>
		''' Adds a GenericPersonIdentification1 to this collection.
		'''</summary>
		Public Shadows Function Add(ByVal obj As GenericPersonIdentification1) As GenericPersonIdentification1
			MyBase.Add(obj)
			Return obj
		End Function
		
		'''<summary>
		''' Adds a new GenericPersonIdentification1 to this collection.
		'''</summary>
		Public Shadows Function Add() As GenericPersonIdentification1
			Return Add(New GenericPersonIdentification1)
		End Function
		
		'''<summary>
		''' Inserts a new GenericPersonIdentification1 to this collection.
		'''</summary>		
		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As GenericPersonIdentification1)
			MyBase.Insert(index, obj)
		End Sub
		
		'''<summary>
		''' Removes a GenericPersonIdentification1 from this collection.
		'''</summary>		
		Public Shadows Sub Remove(ByVal obj As GenericPersonIdentification1)
			MyBase.Remove(obj)
		End Sub
		
		Public Shadows Default Property Item(ByVal index As Integer) As GenericPersonIdentification1
			Get
				Return CType(MyBase.Item(index), GenericPersonIdentification1)
			End Get
			Set
				MyBase.Item(index) = value
			End Set
		End Property 
	End Class
	
	'''<summary>
	''' A Collection of IdentificationModification2 objects.
	'''</summary>
	<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class IdentificationModification2Collection
		Inherits ArrayList 
		
		''' <summary>
		''' Same typed-wrapper and shadowing rules as GenericOrganisationIdentification1Collection.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub
		
		'''<summary>
		''' Adds a IdentificationModification2 to this collection.
		'''</summary>
		Public Shadows Function Add(ByVal obj As IdentificationModification2) As IdentificationModification2
			MyBase.Add(obj)
			Return obj
		End Function
		
		'''<summary>
		''' Adds a new IdentificationModification2 to this collection.
		'''</summary>
		Public Shadows Function Add() As IdentificationModification2
			Return Add(New IdentificationModification2)
		End Function
		
		'''<summary>
		''' Inserts a new IdentificationModification2 to this collection.
		'''</summary>		
		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As IdentificationModification2)
			MyBase.Insert(index, obj)
		End Sub
		
		'''<summary>
		''' Removes a IdentificationModification2 from this collection.
		'''</summary>		
		Public Shadows Sub Remove(ByVal obj As IdentificationModification2)
			MyBase.Remove(obj)
		End Sub
		
		Public Shadows Default Property Item(ByVal index As Integer) As IdentificationModification2
			Get
				Return CType(MyBase.Item(index), IdentificationModification2)
			End Get
			Set
				MyBase.Item(index) = value
			End Set
		End Property 
	End Class
	
	'''<summary>
	''' Generated from XSD.
	'''</summary>
	<Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="AccountSwitchingReference", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class AccountSwitchingReference
		
	    ' Property Name : AcctSwtchngId
	    ' Type. Name    : Max35Text
	    ' Type.Category : Simple
	    ' Documentation : Unique and unambiguous identifier for the switching instruction, as assigned by the creditor bank to the consumer.
	    ' Type.Length   : 35
	    ' Type.Pattern  : [0-9a-zA-Z]([0-9a-zA-Z\s]{0,33}[0-9a-zA-Z])? ([\p{IsBasicLatin}-[\p{L}\p{N}]\p{IsLatin-1Supplement}-[\p{L}\p{N}]]{0,35})

		<System.Xml.Serialization.XmlElement(Type:=GetType(String), ElementName:="AcctSwtchngId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __AcctSwtchngId As String
		
	'''<summary>
	''' Unique and unambiguous identifier for the switching instruction, as assigned by the creditor bank to the consumer.
	'''</summary>		
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property AcctSwtchngId() As String
			Get
		        ' Reading this property replaces a Nothing field with an empty string and keeps
		        ' it. After a read, the serializer writes an empty AcctSwtchngId element instead
		        ' of leaving it out.
		        If __AcctSwtchngId Is Nothing Then __AcctSwtchngId = ""
		        Return __AcctSwtchngId
			End Get
			Set
				__AcctSwtchngId = value
			End Set
		End Property
		
	'''<summary>
	''' Specified the date when parties of the instruction have signed with the creditor bank.
	'''</summary>
		
		<System.Xml.Serialization.XmlElement(Type:=GetType(Date), ElementName:="DtOfSgntr", IsNullable:=False, DataType:="date", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __DtOfSgntr As Date
		
		''' <summary>
		''' The serialized field is a Date with no Specified flag, so it is always written. Left
		''' unset, it goes out as Date.MinValue. DataType "date" writes it as an ISO date, without
		''' the time of day.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property DtOfSgntr() As Date
			Get
				Return __DtOfSgntr
			End Get
			Set
				__DtOfSgntr = value
			End Set
		End Property
		
		Public Sub New()
			MyBase.New
		End Sub
		
		'''<summary>
		''' Allows the object to make itself Input Schema valid
		'''</summary>
		'''<remarks>Since this object can be referenced from within other objects, if we implement
		'''multiple-pass validation this can assist each instance of this object to enforce
		'''the cardinality requirements of the W3C Xml Schema. For example, if another object
		'''has a member that is of type ActiveCurrencyAndAmount, and there is a minimum
		'''occurence requirement of 2, it is not the responsiblity of the member to determine
		'''a reasonable value for the Amount, but still it is a requirement that the object
		'''has these specific elements, therefore this method could be used to create 2
		'''default instances of ActiveCurrencyAndAmount. The default values should not have
		'''a value, since they are responsible and should be set by the type that this object
		'''pertains to</remarks>
		Public Sub MakeSchemaCompliant()
		End Sub
	End Class
	
	'''<summary>
	''' Generated from XSD.
	'''</summary>
	<Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="IdentificationInformation2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class IdentificationInformation2
		
		''' <summary>
		''' XmlSerializer reads and writes the public fields starting with two underscores; the
		''' properties are XmlIgnore wrappers around them. A field left as Nothing omits its
		''' element.
		''' </summary>
		<System.Xml.Serialization.XmlElement(Type:=GetType(PartyIdentification43), ElementName:="Pty", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Pty As PartyIdentification43
		
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property Pty() As PartyIdentification43
			Get
		        ' Reading Pty creates an empty PartyIdentification43 when none is set, so merely
		        ' reading it makes the serializer write a Pty element. Setting Nothing clears it,
		        ' but only until the next read.
		        If __Pty Is Nothing Then __Pty = New PartyIdentification43
		        Return __Pty
			End Get
			Set
				__Pty = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlElement(Type:=GetType(AccountIdentification4Choice), ElementName:="Acct", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Acct As AccountIdentification4Choice
		
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property Acct() As AccountIdentification4Choice
			Get
		        ' Same lazy creation as Pty: reading Acct adds an Acct element to the output.
		        If __Acct Is Nothing Then __Acct = New AccountIdentification4Choice
		        Return __Acct
			End Get
			Set
				__Acct = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="Agt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Agt As BranchAndFinancialInstitutionIdentification5
		
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property Agt() As BranchAndFinancialInstitutionIdentification5
			Get
		        ' Same lazy creation as Pty: reading Agt adds an Agt element to the output.
		        If __Agt Is Nothing Then __Agt = New BranchAndFinancialInstitutionIdentification5
		        Return __Agt
			End Get
			Set
				__Agt = value
			End Set
		End Property
		
		Public Sub New()
			MyBase.New
		End Sub
		
		'''<summary>
		''' Allows the object to make itself Input Schema valid
		'''</summary>
		'''<remarks>Since this object can be referenced from within other objects, if we implement
		'''multiple-pass validation this can assist each instance of this object to enforce
		'''the cardinality requirements of the W3C Xml Schema. For example, if another object
		'''has a member that is of type ActiveCurrencyAndAmount, and there is a minimum
		'''occurence requirement of 2, it is not the responsiblity of the member to determine
		'''a reasonable value for the Amount, but still it is a requirement that the object
		'''has these specific elements, therefore this method could be used to create 2
		'''default instances of ActiveCurrencyAndAmount. The default values should not have
		'''a value, since they are responsible and should be set by the type that this object
		'''pertains to</remarks>
		Public Sub MakeSchemaCompliant()
		End Sub
	End Class
	
	'''<summary>
	''' Generated from XSD.
	'''</summary>
	<Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="OriginalTransactionReference18", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class OriginalTransactionReference18
		
		''' <summary>
		''' Unlike AcctSwtchngId, MsgId and MsgNmId return Nothing as stored. An unset value is
		''' omitted rather than written as an empty element.
		''' </summary>
		<System.Xml.Serialization.XmlElement(ElementName:="MsgId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __MsgId As String
		
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property MsgId() As String
			Get
				Return __MsgId
			End Get
			Set
				__MsgId = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlElement(ElementName:="MsgNmId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __MsgNmId As String
		
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property MsgNmId() As String
			Get
				Return __MsgNmId
			End Get
			Set
				__MsgNmId = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlElement(ElementName:="CreDtTm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __CreDtTm As Date
		
		''' <summary>
		''' XmlSerializer writes __CreDtTm only while this flag is True. The CreDtTm and CreDtTmUtc
		''' setters set it, and reading the XML sets it when the element is present.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __CreDtTmSpecified As Boolean
		
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property CreDtTm() As Date
			Get
				Return __CreDtTm
			End Get
			Set
				__CreDtTm = value
				__CreDtTmSpecified = True
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property CreDtTmUtc() As Date
			Get
				' ToUniversalTime treats a value of unspecified kind as local time, so the result
				' depends on the machine's time zone.
				Return __CreDtTm.ToUniversalTime
			End Get
			Set
				' The value is stored as local time. ToLocalTime treats a value of unspecified
				' kind as UTC, so 12:00 set on a machine at UTC+2 is stored as 14:00.
				__CreDtTm = value.ToLocalTime
				__CreDtTmSpecified = True
			End Set
		End Property
		
		''' <summary>
		''' The Type argument tells XmlSerializer what the untyped ArrayList holds. Each item is
		''' written as its own OrgnlTx element with no wrapper, and an item of any other type fails
		''' at serialization.
		''' </summary>
		<System.Xml.Serialization.XmlElement(Type:=GetType(PaymentIdentification4), ElementName:="OrgnlTx", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __OrgnlTxCollection As PaymentIdentification4Collection
		
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property OrgnlTxCollection() As PaymentIdentification4Collection
			Get
		        ' An empty collection writes no OrgnlTx elements. Unlike Pty, reading this
		        ' property does not change the output.
		        If __OrgnlTxCollection Is Nothing Then __OrgnlTxCollection = New PaymentIdentification4Collection
		        Return __OrgnlTxCollection
			End Get
			Set
				__OrgnlTxCollection = value
			End Set
		End Property
		
		Public Sub New()
			MyBase.New
			' The constructor fills in the current local time but leaves __CreDtTmSpecified False.
			' This default is not written until CreDtTm or CreDtTmUtc is set.
			__CreDtTm = System.DateTime.Now
		End Sub
		
		'''<summary>
		''' Allows the object to make itself Input Schema valid
		'''</summary>
		'''<remarks>Since this object can be referenced from within other objects, if we implement
		'''multiple-pass validation this can assist each instance of this object to enforce
		'''the cardinality requirements of the W3C Xml Schema. For example, if another object
		'''has a member that is of type ActiveCurrencyAndAmount, and there is a minimum
		'''occurence requirement of 2, it is not the responsiblity of the member to determine
		'''a reasonable value for the Amount, but still it is a requirement that the object
		'''has these specific elements, therefore this method could be used to create 2
		'''default instances of ActiveCurrencyAndAmount. The default values should not have
		'''a value, since they are responsible and should be set by the type that this object
		'''pertains to</remarks>
		Public Sub MakeSchemaCompliant()
		End Sub
	End Class
	
	'''<summary>
	''' Generated from XSD.
	'''</summary>
	<Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="PersonIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class PersonIdentificationSchemeName1Choice
		
		''' <summary>
		''' Cd and Prtry are independent fields. If both are non-null, both elements are written; if
		''' both are Nothing, neither is.
		''' </summary>
		<System.Xml.Serialization.XmlElement(ElementName:="Cd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Cd As String
		
	'''<summary>
	''' Choice 1. Name of the identification scheme, in a coded form as published in an external list.(type="PersonIdentificationSchemeName1")
	'''</summary>
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property Cd() As String
			Get
				Return __Cd
			End Get
			Set
				__Cd = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlElement(ElementName:="Prtry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Prtry As String
		
	'''<summary>
	''' Choice 2. Name of the identification scheme, in a free text form.(type="Max35Text")
	'''</summary>
		<System.Xml.Serialization.XmlIgnore()>  _
		Public Property Prtry() As String
			Get
				Return __Prtry
			End Get
			Set
				__Prtry = value
			End Set
		End Property
		
		Public Sub New()
			MyBase.New
		End Sub
		
		'''<summary>
		''' Allows the object to make itself Input Schema valid
		'''</summary>
		'''<remarks>Since this object can be referenced from within other objects, if we implement
		'''multiple-pass validation this can assist each instance of this object to enforce
		'''the cardinality requirements of the W3C Xml Schema. For example, if another object
		'''has a member that is of type ActiveCurrencyAndAmount, and there is a minimum
		'''occurence requirement of 2, it is not the responsiblity of the member to determine
		'''a reasonable value for the Amount, but still it is a requirement that the object
		'''has these specific elements, therefore this method could be used to create 2
		'''default instances of ActiveCurrencyAndAmount. The default values should not have
		'''a value, since they are responsible and should be set by the type that this object
		'''pertains to</remarks>
		Public Sub MakeSchemaCompliant()
		End Sub
	End Class
End Namespace
