Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.Collections
Imports System.ComponentModel

Namespace pain014
#Region "Collections"
	''' <summary>
	''' Wraps ArrayList so callers get PaymentTransactionInformation34 items back without casting.
	''' Storage stays untyped, so the element type is checked only when an item is read through the
	''' indexer.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class PaymentTransactionInformation34Collection
        Inherits ArrayList

        Sub New()
        End Sub

		''' <summary>
		''' Shadows hides ArrayList's Object-typed indexer from callers that hold this type. An item
		''' put in through an ArrayList reference that is not a PaymentTransactionInformation34
		''' makes the getter throw InvalidCastException. A Nothing item comes back as Nothing.
		''' </summary>
		Default Public Shadows Property Item(ByVal index As Integer) As PaymentTransactionInformation34
			Get
				Return CType(MyBase.Item(index), PaymentTransactionInformation34)
			End Get
			Set(ByVal Value As PaymentTransactionInformation34)
				MyBase.Item(index) = Value
			End Set
		End Property

		''' <summary>
		''' Returns the argument itself, so a caller can append an instance and keep using it in the
		''' same expression.
		''' </summary>
		Public Function Add(ByVal obj As PaymentTransactionInformation34) As PaymentTransactionInformation34
			MyBase.Add(obj)
			Return obj
		End Function

		''' <summary>
		''' Appends a fresh default instance and hands it back, so coll.Add().StsId = value creates
		''' and fills a new entry in one step.
		''' </summary>
		Public Function Add() As PaymentTransactionInformation34
			Return Add(New PaymentTransactionInformation34)
		End Function

		''' <summary>
		''' Index may run from 0 to Count, where Count appends at the end. Any index outside that
		''' range makes ArrayList throw ArgumentOutOfRangeException.
		''' </summary>
		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As PaymentTransactionInformation34)
			MyBase.Insert(index, obj)
		End Sub

		''' <summary>
		''' ArrayList.Remove drops only the first item equal to obj and does nothing when none
		''' matches. PaymentTransactionInformation34 does not override Equals, so only that very
		''' instance is removed, not a copy with the same field values.
		''' </summary>
		Public Overloads Sub Remove(ByVal obj As PaymentTransactionInformation34)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' Same typed-wrapper pattern for DocumentAdjustment1 items; the cast in the indexer is the
	''' only point where the element type is enforced.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class DocumentAdjustment1Collection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As DocumentAdjustment1
			Get
				Return CType(MyBase.Item(index), DocumentAdjustment1)
			End Get
			Set(ByVal Value As DocumentAdjustment1)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As DocumentAdjustment1) As DocumentAdjustment1
			MyBase.Add(obj)
			Return obj
		End Function

		''' <summary>
		''' Creates and appends an empty DocumentAdjustment1 and returns it, so its fields can be
		''' filled after it is already in the list.
		''' </summary>
		Public Function Add() As DocumentAdjustment1
			Return Add(New DocumentAdjustment1)
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As DocumentAdjustment1)
			MyBase.Insert(index, obj)
		End Sub

		''' <summary>
		''' Matching uses DocumentAdjustment1's Equals, which decides whether a distinct but equal
		''' object is removed too; only the first match goes.
		''' </summary>
		Public Overloads Sub Remove(ByVal obj As DocumentAdjustment1)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' Holds the repeated ChrgsInf entries of PaymentTransactionInformation34. They are written as
	''' sibling elements with no wrapper, because the field there uses XmlElement rather than
	''' XmlArray.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class ChargesInformation7Collection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As ChargesInformation7
			Get
				Return CType(MyBase.Item(index), ChargesInformation7)
			End Get
			Set(ByVal Value As ChargesInformation7)
				' Setting an index equal to or beyond Count throws ArgumentOutOfRangeException;
				' the list only grows through Add or Insert.
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As ChargesInformation7) As ChargesInformation7
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As ChargesInformation7
			Return Add(New ChargesInformation7)
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ChargesInformation7)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As ChargesInformation7)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' Typed list of GenericPersonIdentification1. Reading an index at or past Count throws
	''' ArgumentOutOfRangeException before any cast is attempted.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class GenericPersonIdentification1Collection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As GenericPersonIdentification1
			Get
				Return CType(MyBase.Item(index), GenericPersonIdentification1)
			End Get
			Set(ByVal Value As GenericPersonIdentification1)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As GenericPersonIdentification1) As GenericPersonIdentification1
			MyBase.Add(obj)
			Return obj
		End Function

		''' <summary>
		''' Parameterless Add always appends, even when an identical empty entry is already present;
		''' duplicates are not checked.
		''' </summary>
		Public Function Add() As GenericPersonIdentification1
			Return Add(New GenericPersonIdentification1)
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As GenericPersonIdentification1)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As GenericPersonIdentification1)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' Typed list of NumberOfTransactionsPerStatus3 items, kept in insertion order unless Insert
	''' places one earlier.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class NumberOfTransactionsPerStatus3Collection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As NumberOfTransactionsPerStatus3
			Get
				Return CType(MyBase.Item(index), NumberOfTransactionsPerStatus3)
			End Get
			Set(ByVal Value As NumberOfTransactionsPerStatus3)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As NumberOfTransactionsPerStatus3) As NumberOfTransactionsPerStatus3
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As NumberOfTransactionsPerStatus3
			Return Add(New NumberOfTransactionsPerStatus3)
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As NumberOfTransactionsPerStatus3)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As NumberOfTransactionsPerStatus3)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' String variant of the wrapper. It has no parameterless Add, so every entry is supplied by
	''' value.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class AdrLineCollection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As String
			Get
				' With Option Strict Off, CType to String converts a non-string item added through
				' an ArrayList reference where Visual Basic can (an Integer 5 comes back as "5")
				' instead of throwing as the class-typed collections do.
				Return CType(MyBase.Item(index), String)
			End Get
			Set(ByVal Value As String)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As String) As String
			MyBase.Add(obj)
			Return obj
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
			MyBase.Insert(index, obj)
		End Sub

		''' <summary>
		''' Strings compare by value, so Remove("x") drops the first entry equal to "x" even when it
		''' is a different String instance.
		''' </summary>
		Public Overloads Sub Remove(ByVal obj As String)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' Typed list of OriginalPaymentInformation5 items, using the same Add, Insert and Remove rules
	''' as the other class-typed wrappers.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class OriginalPaymentInformation5Collection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As OriginalPaymentInformation5
			Get
				Return CType(MyBase.Item(index), OriginalPaymentInformation5)
			End Get
			Set(ByVal Value As OriginalPaymentInformation5)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As OriginalPaymentInformation5) As OriginalPaymentInformation5
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As OriginalPaymentInformation5
			Return Add(New OriginalPaymentInformation5)
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As OriginalPaymentInformation5)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As OriginalPaymentInformation5)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' Typed list of ReferredDocumentInformation3 items; Add(obj) accepts Nothing and stores it,
	''' and the indexer then returns Nothing for that slot.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class ReferredDocumentInformation3Collection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As ReferredDocumentInformation3
			Get
				Return CType(MyBase.Item(index), ReferredDocumentInformation3)
			End Get
			Set(ByVal Value As ReferredDocumentInformation3)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As ReferredDocumentInformation3) As ReferredDocumentInformation3
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As ReferredDocumentInformation3
			Return Add(New ReferredDocumentInformation3)
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ReferredDocumentInformation3)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As ReferredDocumentInformation3)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' String list like AdrLineCollection. Adding Nothing stores a Nothing entry, and that entry
	''' reads back as Nothing.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class UstrdCollection
		Inherits ArrayList

		Sub New()
		End Sub
		Default Public Shadows Property Item(ByVal index As Integer) As String
			Get
				Return CType(MyBase.Item(index), String)
			End Get
			Set(ByVal Value As String)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As String) As String
			MyBase.Add(obj)
			Return obj
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As String)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' Backs PaymentTransactionInformation34.StsRsnInfCollection; each item becomes one StsRsnInf
	''' element in the output.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class StatusReasonInformation9Collection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As StatusReasonInformation9
			Get
				Return CType(MyBase.Item(index), StatusReasonInformation9)
			End Get
			Set(ByVal Value As StatusReasonInformation9)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As StatusReasonInformation9) As StatusReasonInformation9
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As StatusReasonInformation9
			Return Add(New StatusReasonInformation9)
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As StatusReasonInformation9)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As StatusReasonInformation9)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' Typed list of StructuredRemittanceInformation8 items; order in the list is the order the
	''' items are enumerated.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class StructuredRemittanceInformation8Collection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As StructuredRemittanceInformation8
			Get
				Return CType(MyBase.Item(index), StructuredRemittanceInformation8)
			End Get
			Set(ByVal Value As StructuredRemittanceInformation8)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As StructuredRemittanceInformation8) As StructuredRemittanceInformation8
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As StructuredRemittanceInformation8
			Return Add(New StructuredRemittanceInformation8)
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As StructuredRemittanceInformation8)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As StructuredRemittanceInformation8)
			MyBase.Remove(obj)
		End Sub

	End Class

	''' <summary>
	''' Typed list of GenericOrganisationIdentification1 items, following the same cast-on-read rule
	''' as the other wrappers.
	''' </summary>
	<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class GenericOrganisationIdentification1Collection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As GenericOrganisationIdentification1
			Get
				Return CType(MyBase.Item(index), GenericOrganisationIdentification1)
			End Get
			Set(ByVal Value As GenericOrganisationIdentification1)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As GenericOrganisationIdentification1) As GenericOrganisationIdentification1
			MyBase.Add(obj)
			Return obj
		End Function

		Public Function Add() As GenericOrganisationIdentification1
			Return Add(New GenericOrganisationIdentification1)
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As GenericOrganisationIdentification1)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As GenericOrganisationIdentification1)
			MyBase.Remove(obj)
		End Sub

    End Class

    ''' <summary>
    ''' String list for AddtlRmtInf values; Remove matches by string value, not by reference.
    ''' </summary>
    <System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public Class AddtlRmtInfCollection
        Inherits ArrayList

        Sub New()
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As String
            Get
                Return CType(MyBase.Item(index), String)
            End Get
            Set(ByVal Value As String)
                MyBase.Item(index) = Value
            End Set
        End Property

        Public Function Add(ByVal obj As String) As String
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As String)
            MyBase.Remove(obj)
        End Sub

    End Class

    ''' <summary>
    ''' String list for AddtlInf values, with the same indexer conversion behaviour as the other
    ''' string wrappers.
    ''' </summary>
    <System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class AddtlInfCollection
		Inherits ArrayList

		Sub New()
		End Sub

		Default Public Shadows Property Item(ByVal index As Integer) As String
			Get
				Return CType(MyBase.Item(index), String)
			End Get
			Set(ByVal Value As String)
				MyBase.Item(index) = Value
			End Set
		End Property

		Public Function Add(ByVal obj As String) As String
			MyBase.Add(obj)
			Return obj
		End Function

		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
			MyBase.Insert(index, obj)
		End Sub

		Public Overloads Sub Remove(ByVal obj As String)
			MyBase.Remove(obj)
		End Sub

	End Class

#End Region

#Region "Classes"
	''' <summary>
	''' Holds one transaction's status, serialized under the pain.014.001.01 namespace.
	''' XmlSerializer reads and writes only the public fields. The properties below keep the
	''' Specified flags in step with the values they set.
	''' </summary>
	<System.Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="PaymentTransactionInformation34", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class PaymentTransactionInformation34
		''' <summary>
		''' With IsNullable:=False, a Nothing value is left out of the XML entirely instead of being
		''' written with xsi:nil. Qualified puts the element in the message namespace.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="StsId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __StsId As String

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlInstrId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __OrgnlInstrId As String

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlEndToEndId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __OrgnlEndToEndId As String

		''' <summary>
		''' An enum value can never be Nothing, so whether TxSts is written is decided by
		''' __TxStsSpecified, not by the value.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="TxSts", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __TxSts As TransactionIndividualStatus3Code

		''' <summary>
		''' XmlSerializer pairs this flag with __TxSts through the member name plus Specified. When
		''' it is False the element is skipped on write, and on read it is set when TxSts is
		''' present. XmlIgnore keeps the flag itself out of the XML.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __TxStsSpecified As Boolean

		''' <summary>
		''' Bound directly to the ArrayList subclass with the item type named, so each entry is
		''' written as a repeated StsRsnInf element with no enclosing wrapper. A Nothing or empty
		''' collection writes no elements.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(GetType(StatusReasonInformation9), ElementName:="StsRsnInf", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __StsRsnInfCollection As StatusReasonInformation9Collection

		<System.Xml.Serialization.XmlElementAttribute(GetType(ChargesInformation7), ElementName:="ChrgsInf", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __ChrgsInfCollection As ChargesInformation7Collection

		''' <summary>
		''' Serialized as xs:dateTime. Because DateTime is a value type, this element is optional
		''' only through its Specified flag.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="AccptncDtTm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __AccptncDtTm As DateTime

		<System.Xml.Serialization.XmlIgnore(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __AccptncDtTmSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="AcctSvcrRef", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __AcctSvcrRef As String

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="ClrSysRef", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __ClrSysRef As String

		''' <summary>
		''' Any non-Nothing reference here is written as an OrgnlTxRef element, even when all of
		''' that object's own fields are empty.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(GetType(OriginalTransactionReference15), ElementName:="OrgnlTxRef", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __OrgnlTxRef As OriginalTransactionReference15

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property StsId() As String
			Get
				Return __StsId
			End Get
			Set(ByVal Value As String)
				__StsId = Value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property OrgnlInstrId() As String
			Get
				Return __OrgnlInstrId
			End Get
			Set(ByVal Value As String)
				__OrgnlInstrId = Value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property OrgnlEndToEndId() As String
			Get
				Return __OrgnlEndToEndId
			End Get
			Set(ByVal Value As String)
				__OrgnlEndToEndId = Value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property TxSts() As TransactionIndividualStatus3Code
			Get
				Return __TxSts
			End Get
			Set(ByVal Value As TransactionIndividualStatus3Code)
				__TxSts = Value
				__TxStsSpecified = True
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property StsRsnInfCollection() As StatusReasonInformation9Collection
			Get
				' Created on first read, so callers can call Add without a null check. From then
				' on the field is non-Nothing, but an empty collection still produces no elements.
				If __StsRsnInfCollection Is Nothing Then
					__StsRsnInfCollection = New StatusReasonInformation9Collection
				End If
				Return __StsRsnInfCollection
			End Get
			Set(ByVal Value As StatusReasonInformation9Collection)
				' Assigning Nothing is allowed; the next read of the property then creates a new
				' empty collection.
				__StsRsnInfCollection = Value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property ChrgsInfCollection() As ChargesInformation7Collection
			Get
				' Same lazy creation as StsRsnInfCollection, so reading ChrgsInfCollection never
				' returns Nothing.
				If __ChrgsInfCollection Is Nothing Then
					__ChrgsInfCollection = New ChargesInformation7Collection
				End If
				Return __ChrgsInfCollection
			End Get
			Set(ByVal Value As ChargesInformation7Collection)
				__ChrgsInfCollection = Value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property AccptncDtTm() As DateTime
			Get
				Return __AccptncDtTm
			End Get
			Set(ByVal Value As DateTime)
				' Like TxSts, assigning here marks the value for output, while writing the field
				' directly does not.
				__AccptncDtTm = Value
				__AccptncDtTmSpecified = True
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property AccptncDtTmUtc() As DateTime
			Get
				' Converts on every read. A stored value whose Kind is Unspecified is treated as
				' local time by ToUniversalTime.
				Return __AccptncDtTm.ToUniversalTime()
			End Get
			Set(ByVal Value As DateTime)
				' Stores local time. On a machine at UTC+02:00, assigning 10:00 UTC stores 12:00
				' local, and reading AccptncDtTmUtc returns 10:00 UTC again. ToLocalTime treats an
				' input with Unspecified Kind as UTC.
				__AccptncDtTm = Value.ToLocalTime()
				__AccptncDtTmSpecified = True
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property AcctSvcrRef() As String
			Get
				Return __AcctSvcrRef
			End Get
			Set(ByVal Value As String)
				__AcctSvcrRef = Value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property ClrSysRef() As String
			Get
				Return __ClrSysRef
			End Get
			Set(ByVal Value As String)
				__ClrSysRef = Value
			End Set
		End Property

		<System.Xml.Serialization.XmlIgnore()> _
		Public Property OrgnlTxRef() As OriginalTransactionReference15
			Get
				' Reading this property creates an empty OriginalTransactionReference15 when none
				' is set. From then on, the OrgnlTxRef element appears in the output.
				If __OrgnlTxRef Is Nothing Then
					__OrgnlTxRef = New OriginalTransactionReference15
				End If
				Return __OrgnlTxRef
			End Get
			Set(ByVal Value As OriginalTransactionReference15)
				__OrgnlTxRef = Value
			End Set
		End Property

        Public Sub New()
            MyBase.New()
            ' Seeds the acceptance time with the current local time, but __AccptncDtTmSpecified
            ' stays False. The element is therefore not written until AccptncDtTm or
            ' AccptncDtTmUtc is assigned.
            __AccptncDtTm = DateTime.Now
        End Sub

		Public Sub MakeSchemaCompliant()

		End Sub

	End Class

	''' <summary>
	''' Holds a code and a proprietary value side by side. The class does not choose between them:
	''' each of __Cd and __Prtry that is not Nothing is written as its own element.
	''' </summary>
	<System.Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="FinancialIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class FinancialIdentificationSchemeName1Choice
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Cd As String

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public __Prtry As String

		''' <summary>
		''' Plain pass-through to __Cd with no validation; assigning Nothing removes the Cd element
		''' from the output.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property Cd() As String
			Get
				Return __Cd
			End Get
			Set(ByVal Value As String)
				__Cd = Value
			End Set
		End Property

		''' <summary>
		''' Setting Prtry does not clear Cd, so both values can reach the XML together.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()> _
		Public Property Prtry() As String
			Get
				Return __Prtry
			End Get
			Set(ByVal Value As String)
				__Prtry = Value
			End Set
		End Property

        Public Sub New()
            MyBase.New()

        End Sub

        Sub MakeSchemaCompliant()

        End Sub

    End Class

    ''' <summary>
    ''' Same shape as FinancialIdentificationSchemeName1Choice but mapped to its own XML type name,
    ''' so the two serialize as distinct schema types in the same namespace.
    ''' </summary>
    <System.Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="PersonIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class PersonIdentificationSchemeName1Choice
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cd As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Prtry As String

        ''' <summary>
        ''' Pass-through to __Cd. An empty string is still written as an empty Cd element, because
        ''' only Nothing is omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property Cd() As String
            Get
                Return __Cd
            End Get
            Set(ByVal Value As String)
                __Cd = Value
            End Set
        End Property

        ''' <summary>
        ''' Pass-through to __Prtry; it is set independently of Cd, and each non-Nothing value is
        ''' serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property Prtry() As String
            Get
                Return __Prtry
            End Get
            Set(ByVal Value As String)
                __Prtry = Value
            End Set
        End Property

        Public Sub New()
            MyBase.New()

        End Sub

        Sub MakeSchemaCompliant()

        End Sub

    End Class

#End Region

End Namespace
