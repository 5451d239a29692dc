' Maps part of the ISO 20022 pain.013.001.01 creditor payment activation request onto classes that
' System.Xml.Serialization.XmlSerializer can read and write, with Document2 as the root element
' "Document". Each class keeps its data in public double-underscore fields that carry the element
' names and namespace, while same-named properties marked XmlIgnore give callers access. Getters
' of object-typed members create an empty child when the field is Nothing, so merely reading such
' a property makes that element appear on output. Value-typed optional elements pair with a
' Specified flag that only the property setter raises, and Priority2Code and DocumentType5Code
' come from the pain014 namespace by alias. MakeSchemaCompliant starts at Document2 and, in
' several classes, forwards to one child through its getter.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Imports DocumentType5Code = SoldeLia.pain014.DocumentType5Code
Imports Priority2Code = SoldeLia.pain014.Priority2Code
Namespace pain013



	''' <summary>
	''' Serializable allows runtime serialization besides XML. Every member is optional on output: a
	''' reference field that is Nothing, or an InstrPrty whose Specified flag is False, leaves its
	''' element out.
	''' </summary>
	<System.SerializableAttribute(),  _
	System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
	System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class PaymentTypeInformation19
		
		''' <summary>
		''' __InstrPrty is an enum and can never be Nothing, so whether InstrPrty is written depends
		''' only on __InstrPrtySpecified, which XmlSerializer pairs with this field by its name plus
		''' the "Specified" suffix.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="InstrPrty", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __InstrPrty As Priority2Code
		
		''' <summary>
		''' False by default, so an instance built without calling the InstrPrty setter omits
		''' InstrPrty even though the field holds the enum's default member; assigning __InstrPrty
		''' directly does not raise this flag, while the serializer sets it True when it reads the
		''' element.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute(),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __InstrPrtySpecified As Boolean
		
		''' <summary>
		''' EditorBrowsable Advanced hides these backing fields from IntelliSense when advanced
		''' members are filtered, steering callers to the properties; SvcLvl stays out of the output
		''' until it is assigned or read through its getter.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(GetType(ServiceLevel8Choice), ElementName:="SvcLvl", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __SvcLvl As ServiceLevel8Choice
		
		<System.Xml.Serialization.XmlElementAttribute(GetType(LocalInstrument2Choice2), ElementName:="LclInstrm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __LclInstrm As LocalInstrument2Choice2
		
		<System.Xml.Serialization.XmlElementAttribute(GetType(CategoryPurpose1Choice), ElementName:="CtgyPurp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __CtgyPurp As CategoryPurpose1Choice
		
		''' <summary>
		''' XmlIgnore leaves the backing field as the only mapping for the InstrPrty element;
		''' without it the property would map a second member to the same element name.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property InstrPrty() As Priority2Code
			Get 
				Return Me.__InstrPrty
			End Get
			Set
				Me.__InstrPrty = value
				' Raising the flag here is what makes a set value appear in XML; even assigning
				' the enum's default member counts as specified.
				Me.__InstrPrtySpecified = true
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property SvcLvl() As ServiceLevel8Choice
			Get 
				' The first read on a null field stores an empty ServiceLevel8Choice, so code that
				' only inspects a member of SvcLvl leaves an empty SvcLvl element in the output;
				' to test for absence without this, check __SvcLvl directly.
				if (Me.__SvcLvl Is Nothing) then Me.__SvcLvl = New ServiceLevel8Choice
				Return Me.__SvcLvl
			End Get
			Set
				' Assigning Nothing drops SvcLvl from the output again, until the next read
				' recreates it.
				Me.__SvcLvl = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property LclInstrm() As LocalInstrument2Choice2
			Get 
				' Same lazy creation as SvcLvl: reading LclInstrm is enough to make an empty
				' LclInstrm element serialize.
				if (Me.__LclInstrm Is Nothing) then Me.__LclInstrm = New LocalInstrument2Choice2
				Return Me.__LclInstrm
			End Get
			Set
				Me.__LclInstrm = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property CtgyPurp() As CategoryPurpose1Choice
			Get 
				' Likewise for CtgyPurp: a read on a null field creates and keeps an empty
				' CategoryPurpose1Choice.
				if (Me.__CtgyPurp Is Nothing) then Me.__CtgyPurp = New CategoryPurpose1Choice
				Return Me.__CtgyPurp
			End Get
			Set
				Me.__CtgyPurp = value
			End Set
		End Property

        ''' <summary>
        ''' Does nothing; because it touches no getter, calling it creates no child elements.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
	End Class
	
	''' <summary>
	''' Cd and Prtry are both plain strings written whenever non-null; nothing here clears one when
	''' the other is set, so a caller setting both gets both elements.
	''' </summary>
	<System.SerializableAttribute(),  _
	System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
	System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class AccountSchemeName1Choice
		
		''' <summary>
		''' IsNullable False means a Nothing value omits Cd entirely rather than writing a nil
		''' element; non-null strings are written as given, with no length or pattern check in this
		''' class.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Cd As String
		
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Prtry As String
		
		''' <summary>
		''' Unlike the object-typed properties elsewhere, these string getters create nothing, so
		''' reading Cd or Prtry never changes the output.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Cd() As String
			Get 
				Return Me.__Cd
			End Get
			Set
				Me.__Cd = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Prtry() As String
			Get 
				Return Me.__Prtry
			End Get
			Set
				Me.__Prtry = value
			End Set
		End Property

        ''' <summary>
        ''' Does nothing, so strings are written exactly as the caller left them.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
	End Class
	
	''' <summary>
	''' Tp, Ctry and Cd are plain strings, Dt is a value-typed date gated by __DtSpecified, Amt is a
	''' lazily created child, and Inf repeats through InfCollection.
	''' </summary>
	<System.SerializableAttribute(),  _
	System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
	System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class StructuredRegulatoryReporting3
		
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Tp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Tp As String
		
		''' <summary>
		''' DataType "date" makes XmlSerializer write only the calendar date of __Dt, so time of day
		''' is dropped on output and a value read back comes in at midnight.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Dt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Dt As DateTime
		
		''' <summary>
		''' Only the Dt and DtUtc setters raise this flag; the constructor fills __Dt with the
		''' current time without raising it, so a fresh instance writes no Dt element.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute(),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __DtSpecified As Boolean
		
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Ctry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Ctry As String
		
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Cd As String
		
		<System.Xml.Serialization.XmlElementAttribute(GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="Amt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Amt As ActiveOrHistoricCurrencyAndAmount
		
		''' <summary>
		''' XmlElement on a collection field with item type String makes each entry a sibling Inf
		''' element directly under this element, with no wrapping element; an empty collection
		''' writes no Inf at all.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(GetType(String), ElementName:="Inf", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __InfCollection As InfCollection
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Tp() As String
			Get 
				Return Me.__Tp
			End Get
			Set
				Me.__Tp = value
			End Set
		End Property
		
		''' <summary>
		''' Dt reads and writes __Dt unchanged, with whatever Kind the caller supplied; DtUtc below
		''' converts instead.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Dt() As DateTime
			Get 
				Return Me.__Dt
			End Get
			Set
				Me.__Dt = value
				Me.__DtSpecified = true
			End Set
		End Property
		
		''' <summary>
		''' DtUtc is a converting view of the same field. With a local zone two hours ahead of UTC,
		''' setting 22:00 UTC stores 00:00 of the next local day, and because Dt is written as a
		''' date only, the written date is one day later than the UTC date passed in.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property DtUtc() As DateTime
			Get 
				' ToUniversalTime treats a stored Unspecified value as local time and leaves a Utc
				' value unchanged, so a date read back from XML may show a shift by the zone
				' offset when viewed here.
				Return Me.__Dt.ToUniversalTime()
			End Get
			Set
				' ToLocalTime treats an Unspecified value as UTC and leaves a Local value
				' unchanged, so only values of Kind Utc or Unspecified are shifted on the way in.
				Me.__Dt = value.ToLocalTime()
				Me.__DtSpecified = True
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Ctry() As String
			Get 
				Return Me.__Ctry
			End Get
			Set
				Me.__Ctry = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Cd() As String
			Get 
				Return Me.__Cd
			End Get
			Set
				Me.__Cd = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Amt() As ActiveOrHistoricCurrencyAndAmount
			Get 
				' Reading Amt on a null field stores an empty ActiveOrHistoricCurrencyAndAmount,
				' which then serializes as an Amt element.
				if (Me.__Amt Is Nothing) then Me.__Amt = New ActiveOrHistoricCurrencyAndAmount
				Return Me.__Amt
			End Get
			Set
				Me.__Amt = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property InfCollection() As InfCollection
			Get 
				' Returns a fresh, empty InfCollection rather than Nothing, so callers can add Inf
				' lines without a null check; the empty collection still writes no Inf elements.
				if (Me.__InfCollection Is Nothing) then Me.__InfCollection = New InfCollection
				Return Me.__InfCollection
			End Get
			Set
				Me.__InfCollection = value
			End Set
		End Property
		
		''' <summary>
		''' Seeding __Dt with DateTime.Now means Dt and DtUtc return the current moment until set,
		''' but the element stays unwritten because __DtSpecified is still False.
		''' </summary>
		Public Sub New()
			Me.__Dt = DateTime.Now
		End Sub

        ''' <summary>
        ''' Does nothing: neither Amt nor InfCollection is touched, so calling it creates no
        ''' children.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
	End Class
	
	''' <summary>
	''' Holds the alternative identifiers of a financial institution as optional elements, each
	''' written only when its field is non-null.
	''' </summary>
	<System.SerializableAttribute(),  _
	System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
	System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class FinancialInstitutionIdentification8
		
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="BICFI", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __BICFI As String
		
		''' <summary>
		''' The ClrSysMmbId, PstlAdr and Othr getters below create their child on first read, so
		''' inspecting them adds empty elements; BICFI and Nm are strings and have no such effect.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(GetType(ClearingSystemMemberIdentification2), ElementName:="ClrSysMmbId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __ClrSysMmbId As ClearingSystemMemberIdentification2
		
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Nm As String
		
		<System.Xml.Serialization.XmlElementAttribute(GetType(PostalAddress62), ElementName:="PstlAdr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __PstlAdr As PostalAddress62
		
		<System.Xml.Serialization.XmlElementAttribute(GetType(GenericFinancialIdentification12), ElementName:="Othr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Othr As GenericFinancialIdentification12
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property BICFI() As String
			Get 
				Return Me.__BICFI
			End Get
			Set
				Me.__BICFI = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property ClrSysMmbId() As ClearingSystemMemberIdentification2
			Get 
				if (Me.__ClrSysMmbId Is Nothing) then Me.__ClrSysMmbId = New ClearingSystemMemberIdentification2
				Return Me.__ClrSysMmbId
			End Get
			Set
				Me.__ClrSysMmbId = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Nm() As String
			Get 
				Return Me.__Nm
			End Get
			Set
				Me.__Nm = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property PstlAdr() As PostalAddress62
			Get 
				if (Me.__PstlAdr Is Nothing) then Me.__PstlAdr = New PostalAddress62
				Return Me.__PstlAdr
			End Get
			Set
				Me.__PstlAdr = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Othr() As GenericFinancialIdentification12
			Get 
				if (Me.__Othr Is Nothing) then Me.__Othr = New GenericFinancialIdentification12
				Return Me.__Othr
			End Get
			Set
				Me.__Othr = value
			End Set
		End Property

        ''' <summary>
        ''' Does nothing; BranchAndFinancialInstitutionIdentification5.MakeSchemaCompliant reaches
        ''' it through its FinInstnId getter, so that call path ends here without changing any
        ''' member.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
	End Class
	
	''' <summary>
	''' Pairs a tax period with an amount; both members are created empty on first read through
	''' their properties.
	''' </summary>
	<System.SerializableAttribute(),  _
	System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
	System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Public Class TaxRecordDetails1
		
		<System.Xml.Serialization.XmlElementAttribute(GetType(TaxPeriod1), ElementName:="Prd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Prd As TaxPeriod1
		
		<System.Xml.Serialization.XmlElementAttribute(GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="Amt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Public __Amt As ActiveOrHistoricCurrencyAndAmount
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Prd() As TaxPeriod1
			Get 
				if (Me.__Prd Is Nothing) then Me.__Prd = New TaxPeriod1
				Return Me.__Prd
			End Get
			Set
				Me.__Prd = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property Amt() As ActiveOrHistoricCurrencyAndAmount
			Get 
				if (Me.__Amt Is Nothing) then Me.__Amt = New ActiveOrHistoricCurrencyAndAmount
				Return Me.__Amt
			End Get
			Set
				Me.__Amt = value
			End Set
		End Property

        ''' <summary>
        ''' Going through the Amt getter rather than __Amt means a record with no amount gets an
        ''' empty ActiveOrHistoricCurrencyAndAmount created before its MakeSchemaCompliant runs, so
        ''' after this call Amt is non-null and will be written.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.Amt.MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' Id and Tp are object members created on first read, while Ccy and Nm are plain strings that
    ''' are omitted when Nothing.
    ''' </summary>
    <System.SerializableAttribute(),
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
Public Class CashAccount7

    <System.Xml.Serialization.XmlElementAttribute(GetType(AccountIdentification3Choice), ElementName:="Id", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
    Public __Id As AccountIdentification3Choice

    <System.Xml.Serialization.XmlElementAttribute(GetType(CashAccountType22), ElementName:="Tp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
    Public __Tp As CashAccountType22

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Ccy", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
    Public __Ccy As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
    Public __Nm As String

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property Id() As AccountIdentification3Choice
        Get
            ' Reading Id, including from MakeSchemaCompliant below, stores an empty
            ' AccountIdentification3Choice when none was set.
            If (Me.__Id Is Nothing) Then Me.__Id = New AccountIdentification3Choice
            Return Me.__Id
        End Get
        Set(ByVal value As AccountIdentification3Choice)
            Me.__Id = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property Tp() As CashAccountType22
        Get
            If (Me.__Tp Is Nothing) Then Me.__Tp = New CashAccountType22
            Return Me.__Tp
        End Get
        Set(ByVal value As CashAccountType22)
            Me.__Tp = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property Ccy() As String
        Get
            Return Me.__Ccy
        End Get
        Set(ByVal value As String)
            Me.__Ccy = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property Nm() As String
        Get
            Return Me.__Nm
        End Get
        Set(ByVal value As String)
            Me.__Nm = value
        End Set
    End Property

    ''' <summary>
    ''' Cascades to Id only, creating it if missing; Tp is left alone, so a CashAccount7 without Tp
    ''' stays without it after this call.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        Me.Id.MakeSchemaCompliant()
    End Sub

End Class

''' <summary>
''' Three optional strings and an optional authorisation object; only Authstn is created on read.
''' </summary>
<System.SerializableAttribute(), _
System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class TaxParty2

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="TaxId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __TaxId As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RegnId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __RegnId As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="TaxTp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __TaxTp As String

    <System.Xml.Serialization.XmlElementAttribute(GetType(TaxAuthorisation1), ElementName:="Authstn", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Authstn As TaxAuthorisation1

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TaxId() As String
        Get
            Return Me.__TaxId
        End Get
        Set(ByVal value As String)
            Me.__TaxId = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property RegnId() As String
        Get
            Return Me.__RegnId
        End Get
        Set(ByVal value As String)
            Me.__RegnId = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TaxTp() As String
        Get
            Return Me.__TaxTp
        End Get
        Set(ByVal value As String)
            Me.__TaxTp = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Authstn() As TaxAuthorisation1
        Get
            If (Me.__Authstn Is Nothing) Then Me.__Authstn = New TaxAuthorisation1
            Return Me.__Authstn
        End Get
        Set(ByVal value As TaxAuthorisation1)
            Me.__Authstn = value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing, so Authstn is neither created nor adjusted here.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


''' <summary>
''' Document2 is the only class here marked XmlRoot, so it is the type to hand to XmlSerializer: it
''' reads and writes a root element named "Document" in the pain.013.001.01 namespace holding
''' CdtrPmtActvtnReq.
''' </summary>
<System.SerializableAttribute(), _
System.Xml.Serialization.XmlRootAttribute(ElementName:="Document", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", IsNullable:=False), _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="Document2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")> _
Public Class Document2

    <System.Xml.Serialization.XmlElementAttribute(GetType(CreditorPaymentActivationRequestV01), ElementName:="CdtrPmtActvtnReq", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdtrPmtActvtnReq As CreditorPaymentActivationRequestV01

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property CdtrPmtActvtnReq() As CreditorPaymentActivationRequestV01
        Get
            ' Because the getter creates the request when missing, an otherwise empty Document2
            ' serializes with a CdtrPmtActvtnReq element once this property or MakeSchemaCompliant
            ' has been used.
            If (Me.__CdtrPmtActvtnReq Is Nothing) Then Me.__CdtrPmtActvtnReq = New CreditorPaymentActivationRequestV01
            Return Me.__CdtrPmtActvtnReq
        End Get
        Set(ByVal value As CreditorPaymentActivationRequestV01)
            Me.__CdtrPmtActvtnReq = value
        End Set
    End Property

    ''' <summary>
    ''' Starts the pass from the root; it goes through the getter, so the request exists afterwards
    ''' and its own MakeSchemaCompliant has run on it.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        Me.CdtrPmtActvtnReq.MakeSchemaCompliant()
    End Sub
End Class


''' <summary>
''' Wraps an institution identification and an optional branch; both getters create their child on
''' first read.
''' </summary>
<System.SerializableAttribute(), _
System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class BranchAndFinancialInstitutionIdentification5

    <System.Xml.Serialization.XmlElementAttribute(GetType(FinancialInstitutionIdentification8), ElementName:="FinInstnId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __FinInstnId As FinancialInstitutionIdentification8

    <System.Xml.Serialization.XmlElementAttribute(GetType(BranchData2), ElementName:="BrnchId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __BrnchId As BranchData2

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property FinInstnId() As FinancialInstitutionIdentification8
        Get
            If (Me.__FinInstnId Is Nothing) Then Me.__FinInstnId = New FinancialInstitutionIdentification8
            Return Me.__FinInstnId
        End Get
        Set(ByVal value As FinancialInstitutionIdentification8)
            Me.__FinInstnId = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property BrnchId() As BranchData2
        Get
            If (Me.__BrnchId Is Nothing) Then Me.__BrnchId = New BranchData2
            Return Me.__BrnchId
        End Get
        Set(ByVal value As BranchData2)
            Me.__BrnchId = value
        End Set
    End Property


    ''' <summary>
    ''' Cascades to FinInstnId only, creating it if missing; BrnchId is not touched, so it appears
    ''' only if the caller set or read it.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        Me.FinInstnId.MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' A choice between a coded document type of the pain014 DocumentType5Code enum and a free-text
''' Prtry; Cd is written only when __CdSpecified is True, Prtry only when non-null.
''' </summary>
<System.SerializableAttribute(), _
System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class ReferredDocumentType1Choice

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As DocumentType5Code

    ''' <summary>
    ''' Like __InstrPrtySpecified, raised only by the Cd setter; setting it back to False is the way
    ''' to drop Cd, since the enum field cannot be cleared to Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Cd() As DocumentType5Code
        Get
            Return Me.__Cd
        End Get
        Set(ByVal value As DocumentType5Code)
            Me.__Cd = value
            ' Setting Cd does not clear Prtry, so a caller switching from Prtry to Cd must set
            ' Prtry to Nothing to keep only one branch of the choice in the output.
            Me.__CdSpecified = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Prtry() As String
        Get
            Return Me.__Prtry
        End Get
        Set(ByVal value As String)
            Me.__Prtry = value
        End Set
    End Property


    ''' <summary>
    ''' Does nothing, so neither branch of the choice is checked or cleared before serialization.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

End Namespace
