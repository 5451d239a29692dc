' Defines XmlSerializer-bound classes for ISO 20022 acmt.022.001.02 parts: typed ArrayList
' collections, and classes whose public double-underscore fields carry the XML element mapping.
' Each public property is marked XmlIgnore and wraps one of these fields, so the serializer reads
' and writes only the fields while calling code uses the properties. Getters for object and
' collection members create an empty instance when the field is Nothing. As a result, merely
' reading such a property can make its element appear on the next serialization. Each
' non-collection class exposes MakeSchemaCompliant, and Party11Choice forwards it to whichever
' branch fields are set.
Imports System.Xml.Serialization

Namespace acmt_022_001_02

	''' <summary>
	''' Typed list of address line strings over ArrayList. Unlike the other collections here, it
	''' declares its members with Overloads rather than Shadows and has no parameterless Add.
	''' Because of Overloads, ArrayList's Object-typed Insert and Remove stay callable beside the
	''' String versions.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class AdrLineCollection
		Inherits System.Collections.ArrayList

		''' <summary>
		''' Returns the added string so a call can be assigned or chained; Nothing is accepted
		''' because ArrayList allows null elements.
		''' </summary>
		Public Function Add(ByVal obj As String) As String
			MyBase.Add(obj)
			Return obj
		End Function

		''' <summary>
		''' The index must lie between 0 and Count inclusive, or ArrayList throws
		''' ArgumentOutOfRangeException; inserting at Count appends.
		''' </summary>
		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
			MyBase.Insert(index, obj)
		End Sub

		''' <summary>
		''' Removes only the first element equal to obj, and does nothing if none matches.
		''' </summary>
		Public Overloads Sub Remove(ByVal obj As String)
			MyBase.Remove(obj)
		End Sub

		''' <summary>
		''' The getter converts the stored object with CType. The setter replaces an existing
		''' element, so index must be below Count.
		''' </summary>
		Default Public Overloads Property Item(ByVal index As Integer) As String
			Get
				Return CType(MyBase.Item(index), String)
			End Get
			Set(ByVal Value As String)
				MyBase.Item(index) = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Typed list of GenericOrganisationIdentification1 over ArrayList. Shadows hides the base
	''' Insert and indexer by name, so callers see only the typed forms.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class GenericOrganisationIdentification1Collection
		Inherits System.Collections.ArrayList

		''' <summary>
		''' Appends obj, including Nothing, and returns the same reference.
		''' </summary>
		Public Function Add(ByVal obj As GenericOrganisationIdentification1) As GenericOrganisationIdentification1
			MyBase.Add(obj)
			Return obj
		End Function

		''' <summary>
		''' Creates, appends and returns a new item, so the caller can fill in its fields on the
		''' returned reference; Count rises by one on each call.
		''' </summary>
		Public Function Add() As GenericOrganisationIdentification1
			Return Add(New GenericOrganisationIdentification1())
		End Function

		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As GenericOrganisationIdentification1)
			MyBase.Insert(index, obj)
		End Sub

		''' <summary>
		''' Removes the first element that ArrayList.Remove finds equal to obj; nothing happens when
		''' none is found.
		''' </summary>
		Public Sub Remove(ByVal obj As GenericOrganisationIdentification1)
			MyBase.Remove(obj)
		End Sub

		''' <summary>
		''' If an element of another type has been stored, the getter's CType throws
		''' InvalidCastException.
		''' </summary>
		Default Public Shadows Property Item(ByVal index As Integer) As GenericOrganisationIdentification1
			Get
				Return CType(MyBase.Item(index), GenericOrganisationIdentification1)
			End Get
			Set(ByVal Value As GenericOrganisationIdentification1)
				MyBase.Item(index) = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Same typed-list pattern as GenericOrganisationIdentification1Collection, holding
	''' SupplementaryData1 items.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class SupplementaryData1Collection
		Inherits System.Collections.ArrayList

		Public Function Add(ByVal obj As SupplementaryData1) As SupplementaryData1
			MyBase.Add(obj)
			Return obj
		End Function

		''' <summary>
		''' Returns the new SupplementaryData1 already placed at the end of the list.
		''' </summary>
		Public Function Add() As SupplementaryData1
			Return Add(New SupplementaryData1())
		End Function

		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As SupplementaryData1)
			MyBase.Insert(index, obj)
		End Sub

		Public Sub Remove(ByVal obj As SupplementaryData1)
			MyBase.Remove(obj)
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As SupplementaryData1
			Get
				Return CType(MyBase.Item(index), SupplementaryData1)
			End Get
			Set(ByVal Value As SupplementaryData1)
				MyBase.Item(index) = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Same typed-list pattern, holding PaymentIdentification4 items.
	''' OriginalTransactionReference18 uses it for its repeated OrgnlTx elements.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class PaymentIdentification4Collection
		Inherits System.Collections.ArrayList

		Public Function Add(ByVal obj As PaymentIdentification4) As PaymentIdentification4
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As PaymentIdentification4
			Return Add(New PaymentIdentification4())
		End Function

		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As PaymentIdentification4)
			MyBase.Insert(index, obj)
		End Sub

		Public Sub Remove(ByVal obj As PaymentIdentification4)
			MyBase.Remove(obj)
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As PaymentIdentification4
			Get
				Return CType(MyBase.Item(index), PaymentIdentification4)
			End Get
			Set(ByVal Value As PaymentIdentification4)
				MyBase.Item(index) = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Same typed-list pattern, holding GenericPersonIdentification1 items.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class GenericPersonIdentification1Collection
		Inherits System.Collections.ArrayList

		Public Function Add(ByVal obj As GenericPersonIdentification1) As GenericPersonIdentification1
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As GenericPersonIdentification1
			Return Add(New GenericPersonIdentification1())
		End Function

		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As GenericPersonIdentification1)
			MyBase.Insert(index, obj)
		End Sub

		Public Sub Remove(ByVal obj As GenericPersonIdentification1)
			MyBase.Remove(obj)
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As GenericPersonIdentification1
			Get
				Return CType(MyBase.Item(index), GenericPersonIdentification1)
			End Get
			Set(ByVal Value As GenericPersonIdentification1)
				MyBase.Item(index) = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Same typed-list pattern, holding IdentificationModification2 items.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class IdentificationModification2Collection
		Inherits System.Collections.ArrayList

		Public Function Add(ByVal obj As IdentificationModification2) As IdentificationModification2
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As IdentificationModification2
			Return Add(New IdentificationModification2())
		End Function

		Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As IdentificationModification2)
			MyBase.Insert(index, obj)
		End Sub

		Public Sub Remove(ByVal obj As IdentificationModification2)
			MyBase.Remove(obj)
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As IdentificationModification2
			Get
				Return CType(MyBase.Item(index), IdentificationModification2)
			End Get
			Set(ByVal Value As IdentificationModification2)
				MyBase.Item(index) = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Groups a party, an account and an agent under the IdentificationInformation2 type name in
	''' the acmt.022.001.02 namespace. Each of the three is written only when its field is non-null.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="IdentificationInformation2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02")> _
	Public Class IdentificationInformation2

		' Begin Standard Members
		Public Sub MakeSchemaCompliant()
		End Sub

		''' <summary>
		''' Reading Pty creates an empty PartyIdentification43 if none was set. __Pty then
		''' serializes as a Pty element even if nothing inside it was filled in.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property Pty() As PartyIdentification43
			Get
				If __Pty Is Nothing Then
					__Pty = New PartyIdentification43()
				End If
				Return __Pty
			End Get
			Set(ByVal Value As PartyIdentification43)
				__Pty = Value
			End Set
		End Property

		''' <summary>
		''' Same lazy creation as Pty: a read alone makes an Acct element appear in the output.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property Acct() As AccountIdentification4Choice
			Get
				If __Acct Is Nothing Then
					__Acct = New AccountIdentification4Choice()
				End If
				Return __Acct
			End Get
			Set(ByVal Value As AccountIdentification4Choice)
				__Acct = Value
			End Set
		End Property

		''' <summary>
		''' Same lazy creation as Pty: a read alone makes an Agt element appear in the output.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property Agt() As BranchAndFinancialInstitutionIdentification5
			Get
				If __Agt Is Nothing Then
					__Agt = New BranchAndFinancialInstitutionIdentification5()
				End If
				Return __Agt
			End Get
			Set(ByVal Value As BranchAndFinancialInstitutionIdentification5)
				__Agt = Value
			End Set
		End Property

		' End Standard Members

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SoldeLia.acmt_022_001_02.PartyIdentification43), ElementName:="Pty", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Pty As SoldeLia.acmt_022_001_02.PartyIdentification43
		''' <summary>
		''' IsNullable False means a Nothing field is skipped instead of being written with xsi:nil.
		''' Form Qualified puts the element in the acmt.022.001.02 namespace.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SoldeLia.acmt_022_001_02.AccountIdentification4Choice), ElementName:="Acct", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Acct As SoldeLia.acmt_022_001_02.AccountIdentification4Choice
		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SoldeLia.acmt_022_001_02.BranchAndFinancialInstitutionIdentification5), ElementName:="Agt", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Agt As SoldeLia.acmt_022_001_02.BranchAndFinancialInstitutionIdentification5

	End Class

	''' <summary>
	''' Refers back to an original message through its id, message name and creation time, plus any
	''' number of original transaction references.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="OriginalTransactionReference18", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02")> _
	Public Class OriginalTransactionReference18

		''' <summary>
		''' String members get no default value; a Nothing MsgId is left out of the output.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property MsgId() As String
			Get
				Return __MsgId
			End Get
			Set(ByVal Value As String)
				__MsgId = Value
			End Set
		End Property
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="MsgId", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __MsgId As String

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property MsgNmId() As String
			Get
				Return __MsgNmId
			End Get
			Set(ByVal Value As String)
				__MsgNmId = Value
			End Set
		End Property
		''' <summary>
		''' As with MsgId, a Nothing value omits the element, and an empty string writes an empty
		''' MsgNmId element.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="MsgNmId", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __MsgNmId As String

		''' <summary>
		''' Setting CreDtTm also sets __CreDtTmSpecified, which is what lets the value be written.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property CreDtTm() As System.DateTime
			Get
				Return __CreDtTm
			End Get
			Set(ByVal Value As System.DateTime)
				__CreDtTm = Value
				__CreDtTmSpecified = True
			End Set
		End Property
		''' <summary>
		''' DataType dateTime writes the value in xs:dateTime text form.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="CreDtTm", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __CreDtTm As System.DateTime
		''' <summary>
		''' Not mapped to XML itself. It follows XmlSerializer's member-name-plus-Specified
		''' convention for __CreDtTm, so CreDtTm is written only while this is True. On
		''' deserialization the serializer sets it to True when a CreDtTm element is present.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute(), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __CreDtTmSpecified As Boolean

		''' <summary>
		''' Converts in both directions. With a local offset of +2 hours, setting a UTC 10:00 value
		''' stores 12:00 local, and reading returns 10:00 again. ToUniversalTime treats a value of
		''' Kind Unspecified as local, and ToLocalTime treats it as UTC.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property CreDtTmUtc() As System.DateTime
			Get
				Return __CreDtTm.ToUniversalTime()
			End Get
			Set(ByVal Value As System.DateTime)
				__CreDtTm = Value.ToLocalTime()
				__CreDtTmSpecified = True
			End Set
		End Property

		''' <summary>
		''' Creating the list here adds no output on its own, because an empty collection writes no
		''' OrgnlTx elements.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property OrgnlTxCollection() As PaymentIdentification4Collection
			Get
				If __OrgnlTxCollection Is Nothing Then
					__OrgnlTxCollection = New PaymentIdentification4Collection()
				End If
				Return __OrgnlTxCollection
			End Get
			Set(ByVal Value As PaymentIdentification4Collection)
				__OrgnlTxCollection = Value
			End Set
		End Property
		''' <summary>
		''' XmlElement on a collection field writes each item as a sibling OrgnlTx element with no
		''' wrapper. On reading, repeated OrgnlTx elements are collected back into the list.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SoldeLia.acmt_022_001_02.PaymentIdentification4), ElementName:="OrgnlTx", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __OrgnlTxCollection As SoldeLia.acmt_022_001_02.PaymentIdentification4Collection

		' Begin Standard Members
		Public Sub MakeSchemaCompliant()
		End Sub

		''' <summary>
		''' __CreDtTm starts at the current local time. Because __CreDtTmSpecified stays False, this
		''' default is returned by the getter but not serialized until CreDtTm or CreDtTmUtc is set.
		''' </summary>
		Public Sub New()
			__CreDtTm = System.DateTime.Now
		End Sub

		' End Standard Members
	End Class

	''' <summary>
	''' Holds a scheme name either as a code in Cd or as proprietary text in Prtry. Both are plain
	''' strings, setting one does not clear the other, and each non-Nothing value is written.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PersonIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02")> _
	Public Class PersonIdentificationSchemeName1Choice

		' Begin Standard Members
		Public Sub MakeSchemaCompliant()
		End Sub

		' End Standard Members
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property Cd() As String
			Get
				Return __Cd
			End Get
			Set(ByVal Value As String)
				__Cd = Value
			End Set
		End Property
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Cd As String

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property Prtry() As String
			Get
				Return __Prtry
			End Get
			Set(ByVal Value As String)
				__Prtry = Value
			End Set
		End Property
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Prtry As String

	End Class


	''' <summary>
	''' Organisation counterpart of PersonIdentificationSchemeName1Choice, with the same Cd and
	''' Prtry layout and the same rules.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="OrganisationIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02")> _
	Public Class OrganisationIdentificationSchemeName1Choice

		' Begin Standard Members
		Public Sub MakeSchemaCompliant()
		End Sub

		' End Standard Members
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property Cd() As String
			Get
				Return __Cd
			End Get
			Set(ByVal Value As String)
				__Cd = Value
			End Set
		End Property
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Cd As String

		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property Prtry() As String
			Get
				Return __Prtry
			End Get
			Set(ByVal Value As String)
				__Prtry = Value
			End Set
		End Property
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Prtry As String

	End Class

	''' <summary>
	''' Identifies a party either through an organisation branch in OrgId or through a
	''' private-person branch in PrvtId.
	''' </summary>
	<System.Serializable(),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Party11Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02")> _
	Public Class Party11Choice

		''' <summary>
		''' This reads the fields directly, so it does not create OrgId or PrvtId when they are
		''' absent. Only a branch that is already non-null is made compliant and written.
		''' </summary>
		Public Sub MakeSchemaCompliant()
			' Each branch is checked on its own, so when both fields are set, both are adjusted.
			If __OrgId IsNot Nothing Then __OrgId.MakeSchemaCompliant()
			If __PrvtId IsNot Nothing Then __PrvtId.MakeSchemaCompliant()
		End Sub

		''' <summary>
		''' The getter creates the branch on first read, so testing OrgId IsNot Nothing is always
		''' True. Test __OrgId to know whether a branch was set.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property OrgId() As OrganisationIdentification8
			Get
				If __OrgId Is Nothing Then
					__OrgId = New OrganisationIdentification8()
				End If
				Return __OrgId
			End Get
			Set(ByVal Value As OrganisationIdentification8)
				__OrgId = Value
			End Set
		End Property
		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SoldeLia.acmt_022_001_02.OrganisationIdentification8), ElementName:="OrgId", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __OrgId As SoldeLia.acmt_022_001_02.OrganisationIdentification8

		''' <summary>
		''' Same lazy creation as OrgId. Reading both properties leaves both branches non-null, and
		''' both are then written.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property PrvtId() As PersonIdentification5
			Get
				If __PrvtId Is Nothing Then
					__PrvtId = New PersonIdentification5()
				End If
				Return __PrvtId
			End Get
			Set(ByVal Value As PersonIdentification5)
				__PrvtId = Value
			End Set
		End Property
		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SoldeLia.acmt_022_001_02.PersonIdentification5), ElementName:="PrvtId", IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", Form:=System.Xml.Schema.XmlSchemaForm.Qualified), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __PrvtId As SoldeLia.acmt_022_001_02.PersonIdentification5

	End Class


End Namespace
