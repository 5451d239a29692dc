' Defines classes that XmlSerializer maps to and from elements of the camt.052.001.02 namespace:
' an account report, its balance list, pagination, contact details, person and organisation
' identifiers, and a party choice. Most classes keep one private field per element and expose it
' through a plain property. The balance list is the exception: it lives in a public field that is
' reached only through a lazily created property. Optional value-type elements pair with an
' ignored Specified flag, which decides whether the element is written and records whether it was
' read. Party6Choice picks its element name from the runtime type of its single item.
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports NamePrefix1Code = SoldeLia.pain014.NamePrefix1Code

Namespace camt_052_001_02
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")> _
Public Class AccountReport11
	
	Private idField As String
	
	Private elctrncSeqNbField As Decimal
	
	Private elctrncSeqNbFieldSpecified As Boolean
	
	Private lglSeqNbField As Decimal
	
	Private lglSeqNbFieldSpecified As Boolean
	
	Private creDtTmField As Date
	
	Private frToDtField As DateTimePeriodDetails
	
	Private cpyDplctIndField As CopyDuplicate1Code
	
	Private cpyDplctIndFieldSpecified As Boolean
	
	Private rptgSrcField As ReportingSource1Choice
	
	Private acctField As CashAccount20
	
	Private rltdAcctField As CashAccount16
	
	Private intrstField() As AccountInterest2
	
	''' <summary>
	''' The serializer ignores this field and goes through BalCollection, so that Bal keeps its
	''' place between Intrst and TxsSummry (fields are written before properties).
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public objBalCollection As CashBalance3Collection
	
	Private txsSummryField As TotalTransactions2
	
	Private ntryField() As ReportEntry2
	
	Private addtlRptInfField As String
	
	Public Property Id() As String
		Get
			Return Me.idField
		End Get
		Set
			Me.idField = value
		End Set
	End Property
	
	Public Property ElctrncSeqNb() As Decimal
		Get
			Return Me.elctrncSeqNbField
		End Get
		Set
			Me.elctrncSeqNbField = value
		End Set
	End Property
	
	''' <summary>
	''' This is not an element itself: XmlSerializer finds it through the XxxSpecified name pattern.
	''' Setting ElctrncSeqNb alone leaves this False, so the number is dropped unless the caller
	''' also sets it to True. On reading, the serializer sets it True when ElctrncSeqNb is present.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property ElctrncSeqNbSpecified() As Boolean
		Get
			Return Me.elctrncSeqNbFieldSpecified
		End Get
		Set
			Me.elctrncSeqNbFieldSpecified = value
		End Set
	End Property
	
	Public Property LglSeqNb() As Decimal
		Get
			Return Me.lglSeqNbField
		End Get
		Set
			Me.lglSeqNbField = value
		End Set
	End Property
	
	''' <summary>
	''' LglSeqNb is paired the same way: with this flag False, even a nonzero LglSeqNb such as 7 is
	''' not written.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property LglSeqNbSpecified() As Boolean
		Get
			Return Me.lglSeqNbFieldSpecified
		End Get
		Set
			Me.lglSeqNbFieldSpecified = value
		End Set
	End Property
	
	''' <summary>
	''' With no DataType, the Date is written as a full xsd dateTime, time of day included, unlike
	''' DateAndPlaceOfBirth.BirthDt.
	''' </summary>
	Public Property CreDtTm() As Date
		Get
			Return Me.creDtTmField
		End Get
		Set
			Me.creDtTmField = value
		End Set
	End Property
	
	Public Property FrToDt() As DateTimePeriodDetails
		Get
			Return Me.frToDtField
		End Get
		Set
			Me.frToDtField = value
		End Set
	End Property
	
	Public Property CpyDplctInd() As CopyDuplicate1Code
		Get
			Return Me.cpyDplctIndField
		End Get
		Set
			Me.cpyDplctIndField = value
		End Set
	End Property
	
	''' <summary>
	''' This flag governs CpyDplctInd in the same way. The enum field always holds some member, so
	''' leaving this False is what omits the element.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property CpyDplctIndSpecified() As Boolean
		Get
			Return Me.cpyDplctIndFieldSpecified
		End Get
		Set
			Me.cpyDplctIndFieldSpecified = value
		End Set
	End Property
	
	Public Property RptgSrc() As ReportingSource1Choice
		Get
			Return Me.rptgSrcField
		End Get
		Set
			Me.rptgSrcField = value
		End Set
	End Property
	
	Public Property Acct() As CashAccount20
		Get
			Return Me.acctField
		End Get
		Set
			Me.acctField = value
		End Set
	End Property
	
	Public Property RltdAcct() As CashAccount16
		Get
			Return Me.rltdAcctField
		End Get
		Set
			Me.rltdAcctField = value
		End Set
	End Property
	
	''' <summary>
	''' Each array item becomes its own Intrst element with no wrapper, in array order; a Nothing
	''' array writes none.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Intrst")>  _
	Public Property Intrst() As AccountInterest2()
		Get
			Return Me.intrstField
		End Get
		Set
			Me.intrstField = value
		End Set
	End Property
	
	''' <summary>
	''' Each balance becomes a sibling Bal element with no wrapper element. The getter creates an
	''' empty collection on first read, so callers can Add without a null check. An empty collection
	''' writes no Bal elements.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Bal", Type:=GetType(CashBalance3), IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")>  _
	Public Property BalCollection() As CashBalance3Collection
		Get
			' Setting BalCollection to Nothing clears the field, and the next read replaces it
			' with a fresh empty collection, so this getter never returns Nothing.
			If objBalCollection Is Nothing Then
				objBalCollection = new CashBalance3Collection()
			End If
			
			Return objBalCollection
		End Get
		Set
			objBalCollection = value
		End Set
	End Property
	
	Public Property TxsSummry() As TotalTransactions2
		Get
			Return Me.txsSummryField
		End Get
		Set
			Me.txsSummryField = value
		End Set
	End Property
	
	''' <summary>
	''' Ntry uses the same unwrapped repetition as Intrst: one Ntry element per ReportEntry2, in
	''' array order.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Ntry")>  _
	Public Property Ntry() As ReportEntry2()
		Get
			Return Me.ntryField
		End Get
		Set
			Me.ntryField = value
		End Set
	End Property
	
	Public Property AddtlRptInf() As String
		Get
			Return Me.addtlRptInfField
		End Get
		Set
			Me.addtlRptInfField = value
		End Set
	End Property
End Class

''' <summary>
''' A type-safe face over ArrayList for balances: the overloads below accept and return
''' CashBalance3, while inherited ArrayList members still accept any Object.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class CashBalance3Collection
	Inherits System.Collections.ArrayList
	''' <summary>
	''' Returns the same instance it stored, so a caller can fill it in one expression. Nothing is
	''' stored too and counts toward Count.
	''' </summary>
	Public Overloads Function Add(ByVal obj As CashBalance3) As CashBalance3
		MyBase.Add(obj)
		Return obj
	End Function
	
	''' <summary>
	''' Creates a blank CashBalance3, appends it and returns it for the caller to populate.
	''' </summary>
	Public Overloads Function Add() As CashBalance3
		Return Add(New CashBalance3())
	End Function
	
	''' <summary>
	''' The index must lie from 0 to Count inclusive, otherwise ArrayList throws
	''' ArgumentOutOfRangeException; inserting at Count appends.
	''' </summary>
	Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As CashBalance3)
		MyBase.Insert(index, obj)
	End Sub
	
	''' <summary>
	''' Removes only the first element that Equals obj; if none matches, nothing changes.
	''' </summary>
	Public Overloads Sub Remove(ByVal obj As CashBalance3)
		MyBase.Remove(obj)
	End Sub
	
	''' <summary>
	''' This uses Shadows, not Overrides, so code holding the object as an ArrayList reaches the
	''' untyped Item. The getter's cast throws InvalidCastException if an element of another type
	''' was placed through the base class.
	''' </summary>
	Default Public Shadows Property Item(ByVal index As Integer) As CashBalance3
		Get
			Return CType(MyBase.Item(index),CashBalance3)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")> _
Public Class Pagination
	
	Private pgNbField As String
	
	Private lastPgIndField As Boolean
	
	Public Property PgNb() As String
		Get
			Return Me.pgNbField
		End Get
		Set
			Me.pgNbField = value
		End Set
	End Property
	
	''' <summary>
	''' LastPgInd is a Boolean with no Specified flag, so it is always written, False included,
	''' while PgNb is omitted when Nothing.
	''' </summary>
	Public Property LastPgInd() As Boolean
		Get
			Return Me.lastPgIndField
		End Get
		Set
			Me.lastPgIndField = value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")> _
Public Class ContactDetails2
	
	Private nmPrfxField As NamePrefix1Code
	
	Private nmPrfxFieldSpecified As Boolean
	
	Private nmField As String
	
	Private phneNbField As String
	
	Private mobNbField As String
	
	Private faxNbField As String
	
	Private emailAdrField As String
	
	Private othrField As String
	
	Public Property NmPrfx() As NamePrefix1Code
		Get
			Return Me.nmPrfxField
		End Get
		Set
			Me.nmPrfxField = value
		End Set
	End Property
	
	''' <summary>
	''' This flag pairs with NmPrfx as the other flags do. The string members of this class need no
	''' flag because a Nothing string is simply not written.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property NmPrfxSpecified() As Boolean
		Get
			Return Me.nmPrfxFieldSpecified
		End Get
		Set
			Me.nmPrfxFieldSpecified = value
		End Set
	End Property
	
	Public Property Nm() As String
		Get
			Return Me.nmField
		End Get
		Set
			Me.nmField = value
		End Set
	End Property
	
	Public Property PhneNb() As String
		Get
			Return Me.phneNbField
		End Get
		Set
			Me.phneNbField = value
		End Set
	End Property
	
	Public Property MobNb() As String
		Get
			Return Me.mobNbField
		End Get
		Set
			Me.mobNbField = value
		End Set
	End Property
	
	Public Property FaxNb() As String
		Get
			Return Me.faxNbField
		End Get
		Set
			Me.faxNbField = value
		End Set
	End Property
	
	Public Property EmailAdr() As String
		Get
			Return Me.emailAdrField
		End Get
		Set
			Me.emailAdrField = value
		End Set
	End Property
	
	Public Property Othr() As String
		Get
			Return Me.othrField
		End Get
		Set
			Me.othrField = value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")> _
Public Class GenericPersonIdentification1
	
	Private idField As String
	
	Private schmeNmField As PersonIdentificationSchemeName1Choice
	
	Private issrField As String
	
	Public Property Id() As String
		Get
			Return Me.idField
		End Get
		Set
			Me.idField = value
		End Set
	End Property
	
	Public Property SchmeNm() As PersonIdentificationSchemeName1Choice
		Get
			Return Me.schmeNmField
		End Get
		Set
			Me.schmeNmField = value
		End Set
	End Property
	
	Public Property Issr() As String
		Get
			Return Me.issrField
		End Get
		Set
			Me.issrField = value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")> _
Public Class DateAndPlaceOfBirth
	
	Private birthDtField As Date
	
	Private prvcOfBirthField As String
	
	Private cityOfBirthField As String
	
	Private ctryOfBirthField As String
	
	''' <summary>
	''' DataType date makes the serializer write only the calendar date and drop the time portion of
	''' birthDtField.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
	Public Property BirthDt() As Date
		Get
			Return Me.birthDtField
		End Get
		Set
			Me.birthDtField = value
		End Set
	End Property
	
	Public Property PrvcOfBirth() As String
		Get
			Return Me.prvcOfBirthField
		End Get
		Set
			Me.prvcOfBirthField = value
		End Set
	End Property
	
	Public Property CityOfBirth() As String
		Get
			Return Me.cityOfBirthField
		End Get
		Set
			Me.cityOfBirthField = value
		End Set
	End Property
	
	Public Property CtryOfBirth() As String
		Get
			Return Me.ctryOfBirthField
		End Get
		Set
			Me.ctryOfBirthField = value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")> _
Public Class PersonIdentification5
	
	Private dtAndPlcOfBirthField As DateAndPlaceOfBirth
	
	Private othrField() As GenericPersonIdentification1
	
	Public Property DtAndPlcOfBirth() As DateAndPlaceOfBirth
		Get
			Return Me.dtAndPlcOfBirthField
		End Get
		Set
			Me.dtAndPlcOfBirthField = value
		End Set
	End Property
	
	''' <summary>
	''' Each identifier becomes a separate Othr element, and the order in the array is the order in
	''' the XML.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Othr")>  _
	Public Property Othr() As GenericPersonIdentification1()
		Get
			Return Me.othrField
		End Get
		Set
			Me.othrField = value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")> _
Public Class GenericOrganisationIdentification1
	
	Private idField As String
	
	Private schmeNmField As OrganisationIdentificationSchemeName1Choice
	
	Private issrField As String
	
	Public Property Id() As String
		Get
			Return Me.idField
		End Get
		Set
			Me.idField = value
		End Set
	End Property
	
	Public Property SchmeNm() As OrganisationIdentificationSchemeName1Choice
		Get
			Return Me.schmeNmField
		End Get
		Set
			Me.schmeNmField = value
		End Set
	End Property
	
	Public Property Issr() As String
		Get
			Return Me.issrField
		End Get
		Set
			Me.issrField = value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")> _
Public Class OrganisationIdentification4
	
	Private bICOrBEIField As String
	
	Private othrField() As GenericOrganisationIdentification1
	
	Public Property BICOrBEI() As String
		Get
			Return Me.bICOrBEIField
		End Get
		Set
			Me.bICOrBEIField = value
		End Set
	End Property
	
	''' <summary>
	''' As in PersonIdentification5, Othr items repeat without a wrapper, after BICOrBEI.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Othr")>  _
	Public Property Othr() As GenericOrganisationIdentification1()
		Get
			Return Me.othrField
		End Get
		Set
			Me.othrField = value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:camt.052.001.02")> _
Public Class Party6Choice
	
	Private itemField As Object
	
	''' <summary>
	''' The runtime type of Item picks the element: an OrganisationIdentification4 is written as
	''' OrgId and a PersonIdentification5 as PrvtId. Reading sets Item to whichever one was found. A
	''' Nothing Item writes neither, and any other type makes serialization fail.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("OrgId", Type:=GetType(OrganisationIdentification4)),  _
	 System.Xml.Serialization.XmlElementAttribute("PrvtId", Type:=GetType(PersonIdentification5))>  _
	Public Property Item() As Object
		Get
			Return Me.itemField
		End Get
		Set
			Me.itemField = value
		End Set
	End Property
End Class

End Namespace
