' Defines XML-serialisable data classes for part of the pain.002.001.02 schema, all bound to the
' urn:iso:std:iso:20022:tech:xsd:pain.002.001.02 namespace for use with
' System.Xml.Serialization.XmlSerializer. Each class holds its data twice: public
' double-underscore fields carry the XmlElement mapping and are what the serializer reads and
' writes, while same-named properties are marked XmlIgnore and wrap those fields for callers.
' Getters of object-typed properties create an empty instance when the field is Nothing, so just
' reading such a property makes its element appear in the output. Enum and Date members pair with
' a Boolean field ending in Specified, which their setters turn on and which decides whether the
' element is written. MakeSchemaCompliant has a body only in AccountIdentification3Choice and
' AmountType2Choice, where it can create a default child for an empty choice.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02

''' <summary>
''' Reference information provided by the creditor to allow the identification of the transaction.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="CreditorReferenceInformation1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class CreditorReferenceInformation1

	''' <summary>
	''' The serializer works through this field, not through the property. Because IsNullable is
	''' False, a Nothing value leaves out the CdtrRefTp element instead of writing a nil element,
	''' and the Type argument binds the element to CreditorReferenceType1.
	''' </summary>
	<XmlElementAttribute(ElementName:="CdtrRefTp", Type:=GetType(CreditorReferenceType1), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __CdtrRefTp As CreditorReferenceType1

	''' <summary>
	''' This is a plain string element. Nothing leaves CdtrRef out of the output, while an empty
	''' string still writes an empty CdtrRef element.
	''' </summary>
	<XmlElementAttribute(ElementName:="CdtrRef", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __CdtrRef As String


	<XmlIgnoreAttribute()> _
	Public Property CdtrRefTp() As CreditorReferenceType1
		Get
			' The first read stores a new empty CreditorReferenceType1 in the field. From then on
			' the serializer sees a value and writes a CdtrRefTp element, even if nothing inside
			' it was set. To check whether the member is present without adding it, test
			' __CdtrRefTp directly.
			If __CdtrRefTp Is Nothing Then __CdtrRefTp = New CreditorReferenceType1()
			Return __CdtrRefTp
		End Get
		Set(ByVal Value As CreditorReferenceType1)
			' Assigning Nothing takes the element back out of the output. A later read of the
			' property creates a fresh empty instance again.
			__CdtrRefTp = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property CdtrRef() As String
		Get
			Return __CdtrRef
		End Get
		Set(ByVal Value As String)
			__CdtrRef = Value
		End Set
	End Property

	''' <summary>
	''' XmlSerializer needs a public parameterless constructor to create instances while reading.
	''' This one leaves every field at its default, so a new instance writes no child elements.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' The body is empty, so calling it changes nothing. In particular it does not create
	''' CdtrRefTp; that element appears only if the property was read or assigned.
	''' </summary>
	Public Sub MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Generic description on how a cash account can be identified (schema content).
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="CashAccountType2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class CashAccountType2

	''' <summary>
	''' An enum can't be Nothing, so whether Cd is written depends on __CdSpecified rather than on a
	''' null check.
	''' </summary>
	<XmlElementAttribute(ElementName:="Cd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __Cd As CashAccountType4Code

	''' <summary>
	''' XmlSerializer pairs a Boolean member named after another member plus "Specified" with that
	''' member. When it is False, __Cd is not written, and when reading, the serializer sets it True
	''' if a Cd element was present. XmlIgnore keeps the flag itself out of the XML.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __CdSpecified As Boolean

	''' <summary>
	''' Prtry is the string alternative to Cd. The setters do not clear each other, so with
	''' __CdSpecified True and Prtry not Nothing, both elements are written.
	''' </summary>
	<XmlElementAttribute(ElementName:="Prtry", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __Prtry As String


	<XmlIgnoreAttribute()> _
	Public Property Cd() As CashAccountType4Code
		Get
			' The getter returns the stored value whether or not __CdSpecified is True. An unset
			' Cd therefore reads as the enum's zero value, and only the flag tells that it was
			' never set.
			Return __Cd
		End Get
		Set(ByVal Value As CashAccountType4Code)
			__Cd = Value
			' The setter marks Cd as present, so even assigning the enum's zero value writes a Cd
			' element. The only way to drop it again is to clear __CdSpecified directly.
			__CdSpecified = True
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property Prtry() As String
		Get
			Return __Prtry
		End Get
		Set(ByVal Value As String)
			__Prtry = Value
		End Set
	End Property

	''' <summary>
	''' Leaves __CdSpecified False and __Prtry Nothing, so a new instance serialises with no child
	''' elements.
	''' </summary>
	Public Sub New()

	End Sub

	Public Sub MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Choice between different formats for a clearing system identification.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="ClearingSystemMemberIdentification3Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class ClearingSystemMemberIdentification3Choice

	''' <summary>
	''' Id and Prtry are both plain strings, each written whenever it is not Nothing. To produce
	''' only one of them, the other must be left or set to Nothing.
	''' </summary>
	<XmlElementAttribute(ElementName:="Id", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __Id As String

	<XmlElementAttribute(ElementName:="Prtry", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __Prtry As String


	<XmlIgnoreAttribute()> _
	Public Property Id() As String
		Get
			Return __Id
		End Get
		Set(ByVal Value As String)
			__Id = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property Prtry() As String
		Get
			Return __Prtry
		End Get
		Set(ByVal Value As String)
			__Prtry = Value
		End Set
	End Property

	Public Sub New()

	End Sub

	''' <summary>
	''' This method has no body, so neither identifier is filled in when both are Nothing.
	''' </summary>
	Public Sub MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Provides information on the original transaction.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="PaymentTransactionInformation1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class PaymentTransactionInformation1

	''' <summary>
	''' Each string member below is written only when not Nothing. They are independent of one
	''' another, so any mix of them can appear in the output.
	''' </summary>
	<XmlElementAttribute(ElementName:="StsId", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __StsId As String

	''' <summary>
	''' The Orgnl identifiers echo references from the message being reported on. This class copies
	''' nothing between them; each one must be set on its own.
	''' </summary>
	<XmlElementAttribute(ElementName:="OrgnlPmtInfId", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __OrgnlPmtInfId As String

	<XmlElementAttribute(ElementName:="OrgnlInstrId", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __OrgnlInstrId As String

	<XmlElementAttribute(ElementName:="OrgnlEndToEndId", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __OrgnlEndToEndId As String

	<XmlElementAttribute(ElementName:="OrgnlTxId", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __OrgnlTxId As String

	''' <summary>
	''' TxSts is written only while __TxStsSpecified is True. The TxSts setter sets that flag, and
	''' the serializer sets it when reading a TxSts element.
	''' </summary>
	<XmlElementAttribute(ElementName:="TxSts", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __TxSts As TransactionIndividualStatus1Code

	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __TxStsSpecified As Boolean

	''' <summary>
	''' Because XmlElementAttribute sits on a collection field, its items are written inline as
	''' repeated StsRsnInf elements with no wrapper element. A Nothing or empty collection writes
	''' none.
	''' </summary>
	<XmlElementAttribute(ElementName:="StsRsnInf", Type:=GetType(StatusReasonInformation1), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __StsRsnInfCollection As StatusReasonInformation1Collection

	<XmlElementAttribute(ElementName:="ChrgsInf", Type:=GetType(ChargesInformation1), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __ChrgsInfCollection As ChargesInformation1Collection

	''' <summary>
	''' DataType "dateTime" makes the serializer write this Date as xs:dateTime text, but only while
	''' __AccptncDtTmSpecified is True.
	''' </summary>
	<XmlElementAttribute(ElementName:="AccptncDtTm", DataType:="dateTime", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __AccptncDtTm As Date

	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __AccptncDtTmSpecified As Boolean

	''' <summary>
	''' InstgAgt and InstdAgt share a type but are separate elements with separate lazy getters.
	''' Reading one does not create the other.
	''' </summary>
	<XmlElementAttribute(ElementName:="InstgAgt", Type:=GetType(BranchAndFinancialInstitutionIdentification3), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __InstgAgt As BranchAndFinancialInstitutionIdentification3

	<XmlElementAttribute(ElementName:="InstdAgt", Type:=GetType(BranchAndFinancialInstitutionIdentification3), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __InstdAgt As BranchAndFinancialInstitutionIdentification3

	''' <summary>
	''' This nested reference object follows the same rule as the agents: Nothing omits it, and
	''' reading the property creates it.
	''' </summary>
	<XmlElementAttribute(ElementName:="OrgnlTxRef", Type:=GetType(OriginalTransactionReference1), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __OrgnlTxRef As OriginalTransactionReference1


	<XmlIgnoreAttribute()> _
	Public Property StsId() As String
		Get
			Return __StsId
		End Get
		Set(ByVal Value As String)
			__StsId = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property OrgnlPmtInfId() As String
		Get
			Return __OrgnlPmtInfId
		End Get
		Set(ByVal Value As String)
			__OrgnlPmtInfId = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property OrgnlInstrId() As String
		Get
			Return __OrgnlInstrId
		End Get
		Set(ByVal Value As String)
			__OrgnlInstrId = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property OrgnlEndToEndId() As String
		Get
			Return __OrgnlEndToEndId
		End Get
		Set(ByVal Value As String)
			__OrgnlEndToEndId = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property OrgnlTxId() As String
		Get
			Return __OrgnlTxId
		End Get
		Set(ByVal Value As String)
			__OrgnlTxId = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property TxSts() As TransactionIndividualStatus1Code
		Get
			Return __TxSts
		End Get
		Set(ByVal Value As TransactionIndividualStatus1Code)
			__TxSts = Value
			' Assigning any value, including the enum's zero value, marks TxSts for output.
			__TxStsSpecified = True
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property StsRsnInfCollection() As StatusReasonInformation1Collection
		Get
			' The collection getters create their collection on first read, just as the object
			' getters do. An empty inline collection adds no elements, though, so reading this
			' property does not change the output, and callers can use the result without a null
			' check.
			If __StsRsnInfCollection Is Nothing Then __StsRsnInfCollection = New StatusReasonInformation1Collection()
			Return __StsRsnInfCollection
		End Get
		Set(ByVal Value As StatusReasonInformation1Collection)
			__StsRsnInfCollection = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property ChrgsInfCollection() As ChargesInformation1Collection
		Get
			' Creating ChrgsInf here has the same effect as for StsRsnInf: nothing is written
			' until the collection holds items.
			If __ChrgsInfCollection Is Nothing Then __ChrgsInfCollection = New ChargesInformation1Collection()
			Return __ChrgsInfCollection
		End Get
		Set(ByVal Value As ChargesInformation1Collection)
			__ChrgsInfCollection = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property AccptncDtTm() As Date
		Get
			' The getter returns the field even when the element is not marked for output. On a
			' new instance that value is the construction time set in New.
			Return __AccptncDtTm
		End Get
		Set(ByVal Value As Date)
			__AccptncDtTm = Value
			' Writing through either date property turns on __AccptncDtTmSpecified, so the
			' acceptance time is serialised from then on.
			__AccptncDtTmSpecified = True
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property AccptncDtTmUtc() As Date
		Get
			' The stored field holds local time, and this getter converts it on each read. For
			' example, on a machine at UTC+2, a stored 12:00 local is returned as 10:00 UTC.
			Return __AccptncDtTm.ToUniversalTime()
		End Get
		Set(ByVal Value As Date)
			' The setter stores the value in local time, and a Date whose Kind is Utc is shifted
			' by the machine's offset. For example, at UTC+2, setting 10:00 UTC stores 12:00
			' local, and AccptncDtTmUtc then reads back 10:00. Setting it also marks the element
			' for output.
			__AccptncDtTm = Value.ToLocalTime()
			__AccptncDtTmSpecified = True
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property InstgAgt() As BranchAndFinancialInstitutionIdentification3
		Get
			' Reading InstgAgt creates an empty BranchAndFinancialInstitutionIdentification3, and
			' from then on an InstgAgt element is written. Compare __InstgAgt with Nothing to test
			' for it without adding it.
			If __InstgAgt Is Nothing Then __InstgAgt = New BranchAndFinancialInstitutionIdentification3()
			Return __InstgAgt
		End Get
		Set(ByVal Value As BranchAndFinancialInstitutionIdentification3)
			__InstgAgt = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property InstdAgt() As BranchAndFinancialInstitutionIdentification3
		Get
			' This getter is lazy in the same way: the first read adds an empty InstdAgt element
			' to later output.
			If __InstdAgt Is Nothing Then __InstdAgt = New BranchAndFinancialInstitutionIdentification3()
			Return __InstdAgt
		End Get
		Set(ByVal Value As BranchAndFinancialInstitutionIdentification3)
			__InstdAgt = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property OrgnlTxRef() As OriginalTransactionReference1
		Get
			' Reading OrgnlTxRef to inspect it creates an empty OriginalTransactionReference1, so
			' the element is written afterwards. Test __OrgnlTxRef to avoid that.
			If __OrgnlTxRef Is Nothing Then __OrgnlTxRef = New OriginalTransactionReference1()
			Return __OrgnlTxRef
		End Get
		Set(ByVal Value As OriginalTransactionReference1)
			__OrgnlTxRef = Value
		End Set
	End Property

	''' <summary>
	''' XmlSerializer calls this constructor before filling fields from XML. Values present in the
	''' document therefore overwrite the defaults set here.
	''' </summary>
	Public Sub New()
		MyBase.New()
		' This default is not serialised by itself, because __AccptncDtTmSpecified stays False.
		' The AccptncDtTm element appears only after one of the two date properties is assigned,
		' or after it was read from XML.
		__AccptncDtTm = Date.Now
	End Sub

	''' <summary>
	''' The body is empty, so none of the lazily created children or flags are touched, and no
	''' child's MakeSchemaCompliant is called from here.
	''' </summary>
	Public Sub MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Information supplied to enable the matching/reconciliation of entries with the transfer of funds.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="RemittanceInformation1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class RemittanceInformation1

	''' <summary>
	''' Type GetType(String) with DataType "string" makes each item in the collection its own Ustrd
	''' text element, written inline. An empty collection writes no Ustrd element.
	''' </summary>
	<XmlElementAttribute(ElementName:="Ustrd", Type:=GetType(String), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02", DataType:="string")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __UstrdCollection As UstrdCollection

	<XmlElementAttribute(ElementName:="Strd", Type:=GetType(StructuredRemittanceInformation6), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __StrdCollection As StructuredRemittanceInformation6Collection


	<XmlIgnoreAttribute()> _
	Public Property UstrdCollection() As UstrdCollection
		Get
			' Creating the collection on read has no effect on the output until items are added.
			If __UstrdCollection Is Nothing Then __UstrdCollection = New UstrdCollection()
			Return __UstrdCollection
		End Get
		Set(ByVal Value As UstrdCollection)
			__UstrdCollection = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property StrdCollection() As StructuredRemittanceInformation6Collection
		Get
			' Strd items are StructuredRemittanceInformation6 objects written as repeated Strd
			' elements. As with Ustrd, an empty collection writes nothing.
			If __StrdCollection Is Nothing Then __StrdCollection = New StructuredRemittanceInformation6Collection()
			Return __StrdCollection
		End Get
		Set(ByVal Value As StructuredRemittanceInformation6Collection)
			__StrdCollection = Value
		End Set
	End Property

	Public Sub New()

	End Sub

	''' <summary>
	''' The body is empty, so neither remittance form is created or checked before serialising.
	''' </summary>
	Public Sub MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Specifies the local instrument, as published in an external local instrument code list.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="LocalInstrument1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class LocalInstrument1Choice

	''' <summary>
	''' Here Cd is a string rather than an enum, so it needs no Specified flag and is left out
	''' simply when it is Nothing.
	''' </summary>
	<XmlElementAttribute(ElementName:="Cd", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __Cd As String

	<XmlElementAttribute(ElementName:="Prtry", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __Prtry As String


	<XmlIgnoreAttribute()> _
	Public Property Cd() As String
		Get
			Return __Cd
		End Get
		Set(ByVal Value As String)
			__Cd = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property Prtry() As String
		Get
			Return __Prtry
		End Get
		Set(ByVal Value As String)
			__Prtry = Value
		End Set
	End Property

	''' <summary>
	''' Both members start as Nothing, so a new instance serialises as an element with no children.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' The body is empty, so unlike AccountIdentification3Choice, nothing here fills in an empty
	''' choice.
	''' </summary>
	Public Sub MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Nested choice of identifiers for an account identification.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="AccountIdentification3Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class AccountIdentification3Choice

	''' <summary>
	''' IBAN, BBAN and UPIC are plain strings, each written when not Nothing. MakeSchemaCompliant
	''' uses exactly these three null checks to decide whether to touch PrtryAcct.
	''' </summary>
	<XmlElementAttribute(ElementName:="IBAN", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __IBAN As String

	<XmlElementAttribute(ElementName:="BBAN", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __BBAN As String

	<XmlElementAttribute(ElementName:="UPIC", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __UPIC As String

	''' <summary>
	''' PrtryAcct is the object-valued alternative. Because of IsNullable False it is left out while
	''' the field is Nothing.
	''' </summary>
	<XmlElementAttribute(ElementName:="PrtryAcct", Type:=GetType(SimpleIdentificationInformation2), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __PrtryAcct As SimpleIdentificationInformation2


	<XmlIgnoreAttribute()> _
	Public Property IBAN() As String
		Get
			Return __IBAN
		End Get
		Set(ByVal Value As String)
			__IBAN = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property BBAN() As String
		Get
			Return __BBAN
		End Get
		Set(ByVal Value As String)
			__BBAN = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property UPIC() As String
		Get
			Return __UPIC
		End Get
		Set(ByVal Value As String)
			__UPIC = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property PrtryAcct() As SimpleIdentificationInformation2
		Get
			' MakeSchemaCompliant depends on this lazy creation. Reading the property there is
			' what adds a PrtryAcct element to an otherwise empty choice.
			If __PrtryAcct Is Nothing Then __PrtryAcct = New SimpleIdentificationInformation2()
			Return __PrtryAcct
		End Get
		Set(ByVal Value As SimpleIdentificationInformation2)
			__PrtryAcct = Value
		End Set
	End Property

	Public Sub New()

	End Sub

	''' <summary>
	''' For example, with only UPIC set, the condition is False, so PrtryAcct stays Nothing and only
	''' UPIC is written. With IBAN, BBAN and UPIC all Nothing, the getter creates an empty
	''' SimpleIdentificationInformation2 and its own MakeSchemaCompliant is called in turn.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		' The getter creates PrtryAcct when it is Nothing. It is only read here when no IBAN, BBAN
		' or UPIC is set, so a PrtryAcct element is added only when no other member is present.
		If __IBAN Is Nothing AndAlso __BBAN Is Nothing AndAlso __UPIC Is Nothing Then PrtryAcct.MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Reference information provided by the creditor to allow the identification of the transaction.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="CreditorReferenceType1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class CreditorReferenceType1

	''' <summary>
	''' The DocumentType3Code enum is written only while __CdSpecified is True, which the Cd setter
	''' sets.
	''' </summary>
	<XmlElementAttribute(ElementName:="Cd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __Cd As DocumentType3Code

	<System.Xml.Serialization.XmlIgnoreAttribute()> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __CdSpecified As Boolean

	<XmlElementAttribute(ElementName:="Prtry", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __Prtry As String

	''' <summary>
	''' Issr is independent of Cd and Prtry. It is written whenever it is not Nothing, whichever of
	''' the other two is in use.
	''' </summary>
	<XmlElementAttribute(ElementName:="Issr", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __Issr As String


	<XmlIgnoreAttribute()> _
	Public Property Cd() As DocumentType3Code
		Get
			Return __Cd
		End Get
		Set(ByVal Value As DocumentType3Code)
			__Cd = Value
			' Setting Cd marks it for output, so the enum's zero value is also written once
			' assigned.
			__CdSpecified = True
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property Prtry() As String
		Get
			Return __Prtry
		End Get
		Set(ByVal Value As String)
			__Prtry = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property Issr() As String
		Get
			Return __Issr
		End Get
		Set(ByVal Value As String)
			__Issr = Value
		End Set
	End Property

	Public Sub New()

	End Sub

	''' <summary>
	''' The body is empty, so an instance with neither Cd specified nor Prtry set serialises with no
	''' choice member.
	''' </summary>
	Public Sub MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Choice on how to define the amount.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="AmountType2Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class AmountType2Choice

	''' <summary>
	''' InstdAmt holds a CurrencyAndAmount and EqvtAmt an EquivalentAmount. Each is written only
	''' while its field is not Nothing.
	''' </summary>
	<XmlElementAttribute(ElementName:="InstdAmt", Type:=GetType(CurrencyAndAmount), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __InstdAmt As CurrencyAndAmount

	<XmlElementAttribute(ElementName:="EqvtAmt", Type:=GetType(EquivalentAmount), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __EqvtAmt As EquivalentAmount


	<XmlIgnoreAttribute()> _
	Public Property InstdAmt() As CurrencyAndAmount
		Get
			' MakeSchemaCompliant reads this property to create a default InstdAmt when neither
			' amount form is set.
			If __InstdAmt Is Nothing Then __InstdAmt = New CurrencyAndAmount()
			Return __InstdAmt
		End Get
		Set(ByVal Value As CurrencyAndAmount)
			__InstdAmt = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property EqvtAmt() As EquivalentAmount
		Get
			' Reading EqvtAmt creates an EquivalentAmount and adds the element to output.
			' MakeSchemaCompliant reads it only when __EqvtAmt is already set.
			If __EqvtAmt Is Nothing Then __EqvtAmt = New EquivalentAmount()
			Return __EqvtAmt
		End Get
		Set(ByVal Value As EquivalentAmount)
			__EqvtAmt = Value
		End Set
	End Property

	Public Sub New()

	End Sub

	''' <summary>
	''' On a new instance both fields are Nothing, so the first test is True and an empty
	''' CurrencyAndAmount is created and prepared, while EqvtAmt is skipped. With only EqvtAmt set,
	''' only the second line runs. With both set, both children are prepared and both are written.
	''' </summary>
	Public Sub MakeSchemaCompliant()
		' Both getters create their object when missing. Only a form that is already set is read,
		' except that InstdAmt is created when neither form is set.
		If __InstdAmt IsNot Nothing OrElse __EqvtAmt Is Nothing Then InstdAmt.MakeSchemaCompliant()
		If __EqvtAmt IsNot Nothing Then EqvtAmt.MakeSchemaCompliant()
	End Sub
End Class

''' <summary>
''' Specifies the identification of an organisation.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
<XmlTypeAttribute(TypeName:="OrganisationIdentification2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
Public Class OrganisationIdentification2

	''' <summary>
	''' Every identifier here is an independent string, written whenever it is not Nothing. The
	''' class does not limit how many are set at once.
	''' </summary>
	<XmlElementAttribute(ElementName:="BIC", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __BIC As String

	<XmlElementAttribute(ElementName:="IBEI", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __IBEI As String

	<XmlElementAttribute(ElementName:="BEI", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __BEI As String

	<XmlElementAttribute(ElementName:="EANGLN", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __EANGLN As String

	<XmlElementAttribute(ElementName:="USCHU", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __USCHU As String

	<XmlElementAttribute(ElementName:="DUNS", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __DUNS As String

	<XmlElementAttribute(ElementName:="BkPtyId", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __BkPtyId As String

	<XmlElementAttribute(ElementName:="TaxIdNb", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __TaxIdNb As String

	''' <summary>
	''' PrtryId is the only object-valued identifier. It is left out while Nothing and created by
	''' reading its property.
	''' </summary>
	<XmlElementAttribute(ElementName:="PrtryId", Type:=GetType(GenericIdentification3), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> _
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __PrtryId As GenericIdentification3


	<XmlIgnoreAttribute()> _
	Public Property BIC() As String
		Get
			Return __BIC
		End Get
		Set(ByVal Value As String)
			__BIC = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property IBEI() As String
		Get
			Return __IBEI
		End Get
		Set(ByVal Value As String)
			__IBEI = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property BEI() As String
		Get
			Return __BEI
		End Get
		Set(ByVal Value As String)
			__BEI = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property EANGLN() As String
		Get
			Return __EANGLN
		End Get
		Set(ByVal Value As String)
			__EANGLN = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property USCHU() As String
		Get
			Return __USCHU
		End Get
		Set(ByVal Value As String)
			__USCHU = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property DUNS() As String
		Get
			Return __DUNS
		End Get
		Set(ByVal Value As String)
			__DUNS = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property BkPtyId() As String
		Get
			Return __BkPtyId
		End Get
		Set(ByVal Value As String)
			__BkPtyId = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property TaxIdNb() As String
		Get
			Return __TaxIdNb
		End Get
		Set(ByVal Value As String)
			__TaxIdNb = Value
		End Set
	End Property


	<XmlIgnoreAttribute()> _
	Public Property PrtryId() As GenericIdentification3
		Get
			' Reading PrtryId creates an empty GenericIdentification3, which is then written as a
			' PrtryId element. Use __PrtryId for a presence check.
			If __PrtryId Is Nothing Then __PrtryId = New GenericIdentification3()
			Return __PrtryId
		End Get
		Set(ByVal Value As GenericIdentification3)
			__PrtryId = Value
		End Set
	End Property

	Public Sub New()

	End Sub

	''' <summary>
	''' Unlike AccountIdentification3Choice, this has no body, so an organisation with no identifier
	''' set is written with no child elements and PrtryId is not created.
	''' </summary>
	Public Sub MakeSchemaCompliant()
	End Sub
End Class
End Namespace
