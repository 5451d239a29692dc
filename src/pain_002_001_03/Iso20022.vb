Imports System
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace pain_002_001_03
	''' <summary>
	''' Contact block of a pain.002.001.03 status report. XmlSerializer reads and writes the public
	''' obj fields. The properties below are marked XmlIgnore, so each element appears only once in
	''' the file. A string field left as Nothing is left out of the XML, because IsNullable is
	''' false.
	''' </summary>
	<System.SerializableAttribute(),  _
	XmlTypeAttribute(TypeName:="ContactDetails2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
	EditorBrowsable(EditorBrowsableState.Advanced)>  _
	Public Class ContactDetails2
		''' <summary>
		''' Name (free text) in a defined format (Mr., Miss, Mrs. (Ms.), etc.).
		''' </summary>
		<XmlElement("NmPrfx", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objNmPrfx As NamePrefix1Code

		''' <summary>
		''' XmlSerializer writes NmPrfx only while this flag is True, and sets it to True when it
		''' reads the element. An enum field can never be Nothing, so without the flag the first
		''' enum member would be written on every save.
		''' </summary>
		<XmlIgnore(),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objNmPrfxSpecified As Boolean

		''' <summary>
		''' Name (free text) of the organisation.
		''' </summary>
		<XmlElement("Nm", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objNm As String

		''' <summary>
		''' Telephone or Telex number as assigned to the organisation.
		''' 
		''' </summary>
		<XmlElement("PhneNb", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objPhneNb As String

		''' <summary>
		''' Mobile phone number as assigned to the organisation.
		''' </summary>
		<XmlElement("MobNb", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objMobNb As String

		''' <summary>
		''' Facsimile number as assigned to the organisation.
		''' 
		''' </summary>
		<XmlElement("FaxNb", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objFaxNb As String

		''' <summary>
		''' Electronic mail address as assigned to the organisation.
		''' </summary>
		<XmlElement("EmailAdr", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objEmailAdr As String

		''' <summary>
		''' Generic information related to the organisation (used for specifying additional information regarding the communication, such as availability hours of a contact person).
		''' </summary>
		<XmlElement("Othr", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOthr As String

		''' <summary>
		''' Name (free text) in a defined format (Mr., Miss, Mrs. (Ms.), etc.).
		''' </summary>
		<XmlIgnore()>  _
		Public Property NmPrfx() As NamePrefix1Code
			Get
				Return objNmPrfx
			End Get
			Set(ByVal value As NamePrefix1Code)
				objNmPrfx = value
				' Assigning through the property marks the prefix for output. Assigning objNmPrfx
				' directly does not set the flag, and the value is then dropped on save.
				objNmPrfxSpecified = true
			End Set
		End Property

		''' <summary>
		''' Name (free text) of the organisation.
		''' </summary>
		<XmlIgnore()>  _
		Public Property Nm() As String
			Get
				Return objNm
			End Get
			Set(ByVal value As String)
				objNm = value
			End Set
		End Property

		''' <summary>
		''' Telephone or Telex number as assigned to the organisation.
		''' 
		''' </summary>
		<XmlIgnore()>  _
		Public Property PhneNb() As String
			Get
				Return objPhneNb
			End Get
			Set(ByVal value As String)
				objPhneNb = value
			End Set
		End Property

		''' <summary>
		''' Mobile phone number as assigned to the organisation.
		''' </summary>
		<XmlIgnore()>  _
		Public Property MobNb() As String
			Get
				Return objMobNb
			End Get
			Set(ByVal value As String)
				objMobNb = value
			End Set
		End Property

		''' <summary>
		''' Facsimile number as assigned to the organisation.
		''' 
		''' </summary>
		<XmlIgnore()>  _
		Public Property FaxNb() As String
			Get
				Return objFaxNb
			End Get
			Set(ByVal value As String)
				objFaxNb = value
			End Set
		End Property

		''' <summary>
		''' Electronic mail address as assigned to the organisation.
		''' </summary>
		<XmlIgnore()>  _
		Public Property EmailAdr() As String
			Get
				Return objEmailAdr
			End Get
			Set(ByVal value As String)
				objEmailAdr = value
			End Set
		End Property

		''' <summary>
		''' Generic information related to the organisation (used for specifying additional information regarding the communication, such as availability hours of a contact person).
		''' </summary>
		<XmlIgnore()>  _
		Public Property Othr() As String
			Get
				Return objOthr
			End Get
			Set(ByVal value As String)
				objOthr = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Every element here is qualified in the pain.002.001.03 namespace. On read, XmlSerializer
	''' skips an element with the same local name in another namespace or in none, leaving the field
	''' empty instead of failing.
	''' </summary>
	<System.SerializableAttribute(),  _
	XmlTypeAttribute(TypeName:="StructuredRemittanceInformation7", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
	EditorBrowsable(EditorBrowsableState.Advanced)>  _
	Public Class StructuredRemittanceInformation7
		''' <summary>
		''' Specifies the document referred in the payment instruction. All underlying documents referred to related to the invoice amount included in the financial institution credit transfer in order to provide all the necessary information to the beneficiary to perform an automated reconciliation.
		''' </summary>
		<XmlElement(Type:=GetType(ReferredDocumentInformation3), ElementName:="RfrdDocInf", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objRfrdDocInfCollection As ReferredDocumentInformation3Collection

		''' <summary>
		''' Amount of money referred for credit note or any other commercial document.
		''' </summary>
		<XmlElement(Type:=GetType(RemittanceAmount1), ElementName:="RfrdDocAmt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objRfrdDocAmt As RemittanceAmount1

		''' <summary>
		''' Specifies the reference of the creditor related to the invoice amount, respect to the transaction, included in the de-containerised batch.
		''' </summary>
		<XmlElement(Type:=GetType(CreditorReferenceInformation2), ElementName:="CdtrRefInf", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objCdtrRefInf As CreditorReferenceInformation2

		''' <summary>
		''' Specifies the scheme, which distributes the de-containerised batch in the direct or reverse debit flow.
		''' </summary>
		<XmlElement(Type:=GetType(PartyIdentification32), ElementName:="Invcr", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objInvcr As PartyIdentification32

		''' <summary>
		''' Specifies the identification of the party to which an invoice is issued.
		''' </summary>
		<XmlElement(Type:=GetType(PartyIdentification32), ElementName:="Invcee", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objInvcee As PartyIdentification32

		''' <summary>
		''' Additional information in free format that can be used for cash application.
		''' </summary>
		<XmlElement(Type:=GetType(String), ElementName:="AddtlRmtInf", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objAddtlRmtInfCollection As AddtlRmtInfCollection

		''' <summary>
		''' Specifies the document referred in the payment instruction. All underlying documents referred to related to the invoice amount included in the financial institution credit transfer in order to provide all the necessary information to the beneficiary to perform an automated reconciliation.
		''' </summary>
		<XmlIgnore()>  _
		Public Property RfrdDocInfCollection() As ReferredDocumentInformation3Collection
			Get
				' Reading this property creates an empty collection when none exists. An empty
				' collection writes no RfrdDocInf elements, so a read alone does not change the
				' output. Items are written as repeated RfrdDocInf elements with no wrapping
				' element.
				If objRfrdDocInfCollection is Nothing Then
					objRfrdDocInfCollection = new ReferredDocumentInformation3Collection()
				End If
				Return objRfrdDocInfCollection
			End Get
			Set(ByVal value As ReferredDocumentInformation3Collection)
				objRfrdDocInfCollection = value
			End Set
		End Property

		''' <summary>
		''' Amount of money referred for credit note or any other commercial document.
		''' </summary>
		<XmlIgnore()>  _
		Public Property RfrdDocAmt() As RemittanceAmount1
			Get
				' Unlike the collections, a read here leaves a new empty RemittanceAmount1 in the
				' field, and it is then serialized as an RfrdDocAmt element. To test whether the
				' amount is present without adding it to the file, check objRfrdDocAmt for Nothing
				' instead of reading this property.
				If objRfrdDocAmt is Nothing Then
					objRfrdDocAmt = new RemittanceAmount1()
				End If
				Return objRfrdDocAmt
			End Get
			Set(ByVal value As RemittanceAmount1)
				objRfrdDocAmt = value
			End Set
		End Property

		''' <summary>
		''' Specifies the reference of the creditor related to the invoice amount, respect to the transaction, included in the de-containerised batch.
		''' </summary>
		<XmlIgnore()>  _
		Public Property CdtrRefInf() As CreditorReferenceInformation2
			Get
				' Same lazy creation as RfrdDocAmt. Any read, even inside a condition, adds a
				' CdtrRefInf element to the saved file.
				If objCdtrRefInf is Nothing Then
					objCdtrRefInf = new CreditorReferenceInformation2()
				End If
				Return objCdtrRefInf
			End Get
			Set(ByVal value As CreditorReferenceInformation2)
				objCdtrRefInf = value
			End Set
		End Property

		''' <summary>
		''' Specifies the scheme, which distributes the de-containerised batch in the direct or reverse debit flow.
		''' </summary>
		<XmlIgnore()>  _
		Public Property Invcr() As PartyIdentification32
			Get
				' Same lazy creation. Reading Invcr adds an Invcr element on save, even if nothing
				' is ever filled in.
				If objInvcr is Nothing Then
					objInvcr = new PartyIdentification32()
				End If
				Return objInvcr
			End Get
			Set(ByVal value As PartyIdentification32)
				objInvcr = value
			End Set
		End Property

		''' <summary>
		''' Specifies the identification of the party to which an invoice is issued.
		''' </summary>
		<XmlIgnore()>  _
		Public Property Invcee() As PartyIdentification32
			Get
				If objInvcee is Nothing Then
					objInvcee = new PartyIdentification32()
				End If
				Return objInvcee
			End Get
			Set(ByVal value As PartyIdentification32)
				objInvcee = value
			End Set
		End Property

		''' <summary>
		''' Additional information in free format that can be used for cash application.
		''' </summary>
		<XmlIgnore()>  _
		Public Property AddtlRmtInfCollection() As AddtlRmtInfCollection
			Get
				' Each string in the collection is written as its own AddtlRmtInf element, in
				' collection order. An empty collection writes none.
				If objAddtlRmtInfCollection is Nothing Then
					objAddtlRmtInfCollection = new AddtlRmtInfCollection()
				End If
				Return objAddtlRmtInfCollection
			End Get
			Set(ByVal value As AddtlRmtInfCollection)
				objAddtlRmtInfCollection = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Amendment details of a mandate. Every member is optional. Object members are written only
	''' when their field is non-Nothing. The date and the frequency are written only when their
	''' Specified flag is True.
	''' </summary>
	<System.SerializableAttribute(),  _
	XmlTypeAttribute(TypeName:="AmendmentInformationDetails6", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
	EditorBrowsable(EditorBrowsableState.Advanced)>  _
	Public Class AmendmentInformationDetails6
		''' <summary>
		''' Original mandate identification.
		''' </summary>
		<XmlElement("OrgnlMndtId", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlMndtId As String

		''' <summary>
		''' Original identification of the creditor.
		''' </summary>
		<XmlElement(Type:=GetType(PartyIdentification32), ElementName:="OrgnlCdtrSchmeId", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlCdtrSchmeId As PartyIdentification32

		''' <summary>
		''' Original creditor agent.
		''' </summary>
		<XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification4), ElementName:="OrgnlCdtrAgt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlCdtrAgt As BranchAndFinancialInstitutionIdentification4

		''' <summary>
		''' Original creditor account.
		''' </summary>
		<XmlElement(Type:=GetType(CashAccount16), ElementName:="OrgnlCdtrAgtAcct", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlCdtrAgtAcct As CashAccount16

		''' <summary>
		''' Original debtor.
		''' </summary>
		<XmlElement(Type:=GetType(PartyIdentification32), ElementName:="OrgnlDbtr", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlDbtr As PartyIdentification32

		''' <summary>
		''' Original debtor account.
		''' </summary>
		<XmlElement(Type:=GetType(CashAccount16), ElementName:="OrgnlDbtrAcct", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlDbtrAcct As CashAccount16

		''' <summary>
		''' Original debtor agent.
		''' </summary>
		<XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification4), ElementName:="OrgnlDbtrAgt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlDbtrAgt As BranchAndFinancialInstitutionIdentification4

		''' <summary>
		''' Original debtor agent account.
		''' </summary>
		<XmlElement(Type:=GetType(CashAccount16), ElementName:="OrgnlDbtrAgtAcct", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlDbtrAgtAcct As CashAccount16

		''' <summary>
		''' Original final collection date.
		''' </summary>
		<XmlElement("OrgnlFnlColltnDt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlFnlColltnDt As Date = Date.Now

		''' <summary>
		''' objOrgnlFnlColltnDt starts as Date.Now at construction, but stays out of the file until
		''' this flag becomes True. The flag is set by the property setters or when the element is
		''' read.
		''' </summary>
		<XmlIgnore(),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlFnlColltnDtSpecified As Boolean

		''' <summary>
		''' Original frequency.
		''' </summary>
		<XmlElement(ElementName:="OrgnlFrqcy", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlFrqcy As Frequency1Code

		''' <summary>
		''' Controls output of OrgnlFrqcy in the same way. Assigning objOrgnlFrqcy directly leaves
		''' it unwritten.
		''' </summary>
		<XmlIgnore(),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objOrgnlFrqcySpecified As Boolean

		''' <summary>
		''' Original mandate identification.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlMndtId() As String
			Get
				Return objOrgnlMndtId
			End Get
			Set(ByVal value As String)
				objOrgnlMndtId = value
			End Set
		End Property

		''' <summary>
		''' Original identification of the creditor.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlCdtrSchmeId() As PartyIdentification32
			Get
				' Lazy creation. Reading this property adds an OrgnlCdtrSchmeId element to the
				' saved file.
				If objOrgnlCdtrSchmeId is Nothing Then
					objOrgnlCdtrSchmeId = new PartyIdentification32()
				End If
				Return objOrgnlCdtrSchmeId
			End Get
			Set(ByVal value As PartyIdentification32)
				objOrgnlCdtrSchmeId = value
			End Set
		End Property

		''' <summary>
		''' Original creditor agent.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlCdtrAgt() As BranchAndFinancialInstitutionIdentification4
			Get
				If objOrgnlCdtrAgt is Nothing Then
					objOrgnlCdtrAgt = new BranchAndFinancialInstitutionIdentification4()
				End If
				Return objOrgnlCdtrAgt
			End Get
			Set(ByVal value As BranchAndFinancialInstitutionIdentification4)
				objOrgnlCdtrAgt = value
			End Set
		End Property

		''' <summary>
		''' Original creditor account.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlCdtrAgtAcct() As CashAccount16
			Get
				If objOrgnlCdtrAgtAcct is Nothing Then
					objOrgnlCdtrAgtAcct = new CashAccount16()
				End If
				Return objOrgnlCdtrAgtAcct
			End Get
			Set(ByVal value As CashAccount16)
				objOrgnlCdtrAgtAcct = value
			End Set
		End Property

		''' <summary>
		''' Original debtor.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlDbtr() As PartyIdentification32
			Get
				If objOrgnlDbtr is Nothing Then
					objOrgnlDbtr = new PartyIdentification32()
				End If
				Return objOrgnlDbtr
			End Get
			Set(ByVal value As PartyIdentification32)
				objOrgnlDbtr = value
			End Set
		End Property

		''' <summary>
		''' Original debtor account.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlDbtrAcct() As CashAccount16
			Get
				If objOrgnlDbtrAcct is Nothing Then
					objOrgnlDbtrAcct = new CashAccount16()
				End If
				Return objOrgnlDbtrAcct
			End Get
			Set(ByVal value As CashAccount16)
				objOrgnlDbtrAcct = value
			End Set
		End Property

		''' <summary>
		''' Original debtor agent.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlDbtrAgt() As BranchAndFinancialInstitutionIdentification4
			Get
				If objOrgnlDbtrAgt is Nothing Then
					objOrgnlDbtrAgt = new BranchAndFinancialInstitutionIdentification4()
				End If
				Return objOrgnlDbtrAgt
			End Get
			Set(ByVal value As BranchAndFinancialInstitutionIdentification4)
				objOrgnlDbtrAgt = value
			End Set
		End Property

		''' <summary>
		''' Original debtor agent account.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlDbtrAgtAcct() As CashAccount16
			Get
				If objOrgnlDbtrAgtAcct is Nothing Then
					objOrgnlDbtrAgtAcct = new CashAccount16()
				End If
				Return objOrgnlDbtrAgtAcct
			End Get
			Set(ByVal value As CashAccount16)
				objOrgnlDbtrAgtAcct = value
			End Set
		End Property

		''' <summary>
		''' Original final collection date.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlFnlColltnDt() As Date
			Get
				Return objOrgnlFnlColltnDt
			End Get
			Set(ByVal value As Date)
				objOrgnlFnlColltnDt = value
				' Goes with the field default of Date.Now. Only an explicit assignment makes the
				' date part of the output.
				objOrgnlFnlColltnDtSpecified = true
			End Set
		End Property

		''' <summary>
		''' Converts only at this boundary; the stored field always holds local time.
		''' ToUniversalTime treats a Date of Kind Unspecified as local. The element is written with
		''' DataType "date", so only the local calendar day is kept. A UTC midnight set here in a
		''' zone behind UTC becomes the previous evening locally, and is written as the previous
		''' day.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlFnlColltnDtUtc() As Date
			Get
				Return objOrgnlFnlColltnDt.ToUniversalTime()
			End Get
			Set(ByVal value As Date)
				' Also sets the Specified flag, so assigning through the UTC form writes the
				' element just as the local setter does.
				objOrgnlFnlColltnDt = value.ToLocalTime()
				objOrgnlFnlColltnDtSpecified = true
			End Set
		End Property

		''' <summary>
		''' Original frequency.
		''' </summary>
		<XmlIgnore()>  _
		Public Property OrgnlFrqcy() As Frequency1Code
			Get
				Return objOrgnlFrqcy
			End Get
			Set(ByVal value As Frequency1Code)
				objOrgnlFrqcy = value
				' An enum cannot be Nothing, so this flag is the only way to tell "set" from
				' "never set".
				objOrgnlFrqcySpecified = true
			End Set
		End Property
	End Class

	''' <summary>
	''' Settlement details. SttlmMtd is written only when its flag is True. Each agent and account
	''' is written only when its field is non-Nothing, and any read of the matching property makes
	''' it non-Nothing.
	''' </summary>
	<System.SerializableAttribute(),  _
	XmlTypeAttribute(TypeName:="SettlementInformation13", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
	EditorBrowsable(EditorBrowsableState.Advanced)>  _
	Public Class SettlementInformation13
		''' <summary>
		''' Method used to settle the (batch of) payment instructions.
		''' </summary>
		<XmlElement(ElementName:="SttlmMtd", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objSttlmMtd As SettlementMethod1Code

		''' <summary>
		''' Set by the SttlmMtd setter and by XmlSerializer on read. Assigning objSttlmMtd directly
		''' does not set it.
		''' </summary>
		<XmlIgnore(),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objSttlmMtdSpecified As Boolean

		''' <summary>
		''' Set of elements used to provide information on the account to be used for settlement.
		''' </summary>
		<XmlElement(Type:=GetType(CashAccount16), ElementName:="SttlmAcct", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objSttlmAcct As CashAccount16

		''' <summary>
		''' Set of elements used to refer to a specific settlement system.
		''' 
		''' </summary>
		<XmlElement(Type:=GetType(ClearingSystemIdentification3Choice), ElementName:="ClrSys", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objClrSys As ClearingSystemIdentification3Choice

		''' <summary>
		''' Set of elements used to identify the agent instructing the reimbursement.
		''' </summary>
		<XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification4), ElementName:="InstgRmbrsmntAgt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objInstgRmbrsmntAgt As BranchAndFinancialInstitutionIdentification4

		''' <summary>
		''' Set of elements used to provide information on the account of the agent instructing the reimbursement.
		''' </summary>
		<XmlElement(Type:=GetType(CashAccount16), ElementName:="InstgRmbrsmntAgtAcct", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objInstgRmbrsmntAgtAcct As CashAccount16

		''' <summary>
		''' Set of elements used to identify the agent instructed for the reimbursement.
		''' </summary>
		<XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification4), ElementName:="InstdRmbrsmntAgt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objInstdRmbrsmntAgt As BranchAndFinancialInstitutionIdentification4

		''' <summary>
		''' Set of elements used to provide information on the account of the the agent instructed for the reimbursement.
		''' </summary>
		<XmlElement(Type:=GetType(CashAccount16), ElementName:="InstdRmbrsmntAgtAcct", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objInstdRmbrsmntAgtAcct As CashAccount16

		''' <summary>
		''' Set of elements used to identify the third reimbursement agent in the reimbursement agent chain.
		''' </summary>
		<XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification4), ElementName:="ThrdRmbrsmntAgt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objThrdRmbrsmntAgt As BranchAndFinancialInstitutionIdentification4

		''' <summary>
		''' Set of elements used to provide information on the account of the third reimbursement agent.
		''' </summary>
		<XmlElement(Type:=GetType(CashAccount16), ElementName:="ThrdRmbrsmntAgtAcct", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objThrdRmbrsmntAgtAcct As CashAccount16

		''' <summary>
		''' Method used to settle the (batch of) payment instructions.
		''' </summary>
		<XmlIgnore()>  _
		Public Property SttlmMtd() As SettlementMethod1Code
			Get
				Return objSttlmMtd
			End Get
			Set(ByVal value As SettlementMethod1Code)
				objSttlmMtd = value
				objSttlmMtdSpecified = true
			End Set
		End Property

		''' <summary>
		''' Set of elements used to provide information on the account to be used for settlement.
		''' </summary>
		<XmlIgnore()>  _
		Public Property SttlmAcct() As CashAccount16
			Get
				' Lazy creation. Reading SttlmAcct adds an SttlmAcct element to the saved file,
				' even when it stays empty.
				If objSttlmAcct is Nothing Then
					objSttlmAcct = new CashAccount16()
				End If
				Return objSttlmAcct
			End Get
			Set(ByVal value As CashAccount16)
				objSttlmAcct = value
			End Set
		End Property

		''' <summary>
		''' Set of elements used to refer to a specific settlement system.
		''' 
		''' </summary>
		<XmlIgnore()>  _
		Public Property ClrSys() As ClearingSystemIdentification3Choice
			Get
				' Lazy creation. A read adds a ClrSys element, whether or not one of its choices
				' is filled.
				If objClrSys is Nothing Then
					objClrSys = new ClearingSystemIdentification3Choice()
				End If
				Return objClrSys
			End Get
			Set(ByVal value As ClearingSystemIdentification3Choice)
				objClrSys = value
			End Set
		End Property

		''' <summary>
		''' Set of elements used to identify the agent instructing the reimbursement.
		''' </summary>
		<XmlIgnore()>  _
		Public Property InstgRmbrsmntAgt() As BranchAndFinancialInstitutionIdentification4
			Get
				' The six reimbursement agent and account properties below follow this pattern.
				' Any read makes the element appear in the output.
				If objInstgRmbrsmntAgt is Nothing Then
					objInstgRmbrsmntAgt = new BranchAndFinancialInstitutionIdentification4()
				End If
				Return objInstgRmbrsmntAgt
			End Get
			Set(ByVal value As BranchAndFinancialInstitutionIdentification4)
				objInstgRmbrsmntAgt = value
			End Set
		End Property

		''' <summary>
		''' Set of elements used to provide information on the account of the agent instructing the reimbursement.
		''' </summary>
		<XmlIgnore()>  _
		Public Property InstgRmbrsmntAgtAcct() As CashAccount16
			Get
				If objInstgRmbrsmntAgtAcct is Nothing Then
					objInstgRmbrsmntAgtAcct = new CashAccount16()
				End If
				Return objInstgRmbrsmntAgtAcct
			End Get
			Set(ByVal value As CashAccount16)
				objInstgRmbrsmntAgtAcct = value
			End Set
		End Property

		''' <summary>
		''' Set of elements used to identify the agent instructed for the reimbursement.
		''' </summary>
		<XmlIgnore()>  _
		Public Property InstdRmbrsmntAgt() As BranchAndFinancialInstitutionIdentification4
			Get
				If objInstdRmbrsmntAgt is Nothing Then
					objInstdRmbrsmntAgt = new BranchAndFinancialInstitutionIdentification4()
				End If
				Return objInstdRmbrsmntAgt
			End Get
			Set(ByVal value As BranchAndFinancialInstitutionIdentification4)
				objInstdRmbrsmntAgt = value
			End Set
		End Property

		''' <summary>
		''' Set of elements used to provide information on the account of the the agent instructed for the reimbursement.
		''' </summary>
		<XmlIgnore()>  _
		Public Property InstdRmbrsmntAgtAcct() As CashAccount16
			Get
				If objInstdRmbrsmntAgtAcct is Nothing Then
					objInstdRmbrsmntAgtAcct = new CashAccount16()
				End If
				Return objInstdRmbrsmntAgtAcct
			End Get
			Set(ByVal value As CashAccount16)
				objInstdRmbrsmntAgtAcct = value
			End Set
		End Property

		''' <summary>
		''' Set of elements used to identify the third reimbursement agent in the reimbursement agent chain.
		''' </summary>
		<XmlIgnore()>  _
		Public Property ThrdRmbrsmntAgt() As BranchAndFinancialInstitutionIdentification4
			Get
				If objThrdRmbrsmntAgt is Nothing Then
					objThrdRmbrsmntAgt = new BranchAndFinancialInstitutionIdentification4()
				End If
				Return objThrdRmbrsmntAgt
			End Get
			Set(ByVal value As BranchAndFinancialInstitutionIdentification4)
				objThrdRmbrsmntAgt = value
			End Set
		End Property

		''' <summary>
		''' Set of elements used to provide information on the account of the third reimbursement agent.
		''' </summary>
		<XmlIgnore()>  _
		Public Property ThrdRmbrsmntAgtAcct() As CashAccount16
			Get
				If objThrdRmbrsmntAgtAcct is Nothing Then
					objThrdRmbrsmntAgtAcct = new CashAccount16()
				End If
				Return objThrdRmbrsmntAgtAcct
			End Get
			Set(ByVal value As CashAccount16)
				objThrdRmbrsmntAgtAcct = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Cd and Prtry are separate fields. Setting one does not clear the other, and both are written
	''' when both are filled.
	''' </summary>
	<System.SerializableAttribute(),  _
	XmlTypeAttribute(TypeName:="LocalInstrument2Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
	EditorBrowsable(EditorBrowsableState.Advanced)>  _
	Public Class LocalInstrument2Choice
		''' <summary>
		''' Specifies the local instrument, as published in an external local instrument code list.
		''' </summary>
		<XmlElement("Cd", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objCd As String

		''' <summary>
		''' Specifies the proprietary code ot the local instrument.
		''' </summary>
		<XmlElement("Prtry", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"),  _
		EditorBrowsable(EditorBrowsableState.Advanced)>  _
		Public objPrtry As String

		''' <summary>
		''' Specifies the local instrument, as published in an external local instrument code list.
		''' </summary>
		<XmlIgnore()>  _
		Public Property Cd() As String
			Get
				Return objCd
			End Get
			Set(ByVal value As String)
				objCd = value
			End Set
		End Property

		''' <summary>
		''' Specifies the proprietary code ot the local instrument.
		''' </summary>
		<XmlIgnore()>  _
		Public Property Prtry() As String
			Get
				Return objPrtry
			End Get
			Set(ByVal value As String)
				objPrtry = value
			End Set
		End Property
	End Class
End Namespace
