' Defines classes that XmlSerializer maps to elements of the ISO 20022 pain.013.001.01 namespace.
' Id holds an IBAN and an organisation identification, each in a public field that the serializer
' writes, beside a matching property marked XmlIgnore that code uses instead. The collection
' classes wrap ArrayList with typed Add, Insert, Remove and indexer members, so elements come back
' already cast to the type they hold. Types these fields and collections refer to, such as
' OrganisationIdentification8, are declared in the same namespace.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Collections
Imports System.Drawing.Design

Namespace pain013
    ''' <summary>
    ''' IsNullable False makes the serializer leave a Nothing value out of the XML instead of
    ''' writing it as an xsi:nil element.
    ''' </summary>
    <XmlRoot(ElementName:="Id", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", IsNullable:=False)> _
    <Serializable()> _
    Public Class Id
        ''' <summary>
        ''' The double-underscore fields are what actually gets serialized. EditorBrowsable Advanced
        ''' keeps them out of the default editor listing, which steers callers toward the
        ''' properties.
        ''' </summary>
        <XmlElement(ElementName:="IBAN", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __IBAN As String
        ''' <summary>
        ''' Type pins the serialized type to OrganisationIdentification8, and Form Qualified writes
        ''' the element with the pain.013 namespace.
        ''' </summary>
        <XmlElement(Type:=GetType(OrganisationIdentification8), ElementName:="OrgId", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __OrgId As OrganisationIdentification8
        ''' <summary>
        ''' XmlIgnore stops the property from being written a second time next to its field.
        ''' </summary>
        <XmlIgnore()> _
        Public Property IBAN() As String
            Get
                Return __IBAN
            End Get
            Set(ByVal value As String)
                __IBAN = value
            End Set
        End Property
        <XmlIgnore()> _
        Public Property OrgId() As OrganisationIdentification8
            Get
                ' Reading OrgId creates an empty OrganisationIdentification8 when none is set. A
                ' read alone therefore makes the field non-null, and the serializer will then
                ' write an OrgId element.
                If Me.__OrgId Is Nothing Then
                    __OrgId = New OrganisationIdentification8()
                End If
                Return __OrgId
            End Get
            Set(ByVal value As OrganisationIdentification8)
                ' Setting Nothing drops the element from the output again, until the next read
                ' recreates it.
                __OrgId = value
            End Set
        End Property
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    ''' <summary>
    ''' Typed list of strings built on ArrayList. The indexer casts on read, so an item of another
    ''' type added through an ArrayList reference raises InvalidCastException when read here.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class MemoFldCollection
        Inherits ArrayList
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Declared without Overloads, this Add hides ArrayList.Add by name when called through
        ''' this class. It returns its argument so the call can be used inside an expression.
        ''' </summary>
        Public Function Add(ByVal obj As String) As String
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' Shadows applies only when the call is made through this class. Through an ArrayList
        ''' variable, the untyped base method runs instead.
        ''' </summary>
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As String)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As String)
            MyBase.Remove(obj)
        End Sub
        Default Public Overloads Property Item(ByVal index As Integer) As String
            Get
                Return CType(MyBase.Item(index), String)
            End Get
            Set(ByVal value As String)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' List of StructuredRemittanceInformation8 entries. Besides appending a given object, Add can
    ''' create a default entry and hand it back for filling in.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class StructuredRemittanceInformation8Collection
        Inherits ArrayList
        Public Sub New()
        End Sub
        Public Function Add(ByVal obj As StructuredRemittanceInformation8) As StructuredRemittanceInformation8
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' Appends a new empty entry through the typed Add and returns it, so the caller fills in
        ''' an element already in the list.
        ''' </summary>
        Public Function Add() As StructuredRemittanceInformation8
            Return Add(New StructuredRemittanceInformation8())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As StructuredRemittanceInformation8)
            MyBase.Insert(index, obj)
        End Sub
        ''' <summary>
        ''' ArrayList.Remove deletes the first element equal to obj by Equals and does nothing when
        ''' none matches.
        ''' </summary>
        Public Shadows Sub Remove(ByVal obj As StructuredRemittanceInformation8)
            MyBase.Remove(obj)
        End Sub
        ''' <summary>
        ''' Default lets coll(i) return the element already cast. An index outside 0 to Count-1
        ''' throws ArgumentOutOfRangeException.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As StructuredRemittanceInformation8
            Get
                Return CType(MyBase.Item(index), StructuredRemittanceInformation8)
            End Get
            Set(ByVal value As StructuredRemittanceInformation8)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Same typed-wrapper pattern as above, for GenericPersonIdentification1 elements.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class GenericPersonIdentification1Collection
        Inherits ArrayList
        Public Sub New()
        End Sub
        Public Function Add(ByVal obj As GenericPersonIdentification1) As GenericPersonIdentification1
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' Creates the element with its parameterless constructor, so all of its fields start
        ''' unset.
        ''' </summary>
        Public Function Add() As GenericPersonIdentification1
            Return Add(New GenericPersonIdentification1())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As GenericPersonIdentification1)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As GenericPersonIdentification1)
            MyBase.Remove(obj)
        End Sub
        Default Public Overloads Property Item(ByVal index As Integer) As GenericPersonIdentification1
            Get
                Return CType(MyBase.Item(index), GenericPersonIdentification1)
            End Get
            Set(ByVal value As GenericPersonIdentification1)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Typed list of TaxRecordDetails1. Nothing can be added, because ArrayList accepts null
    ''' entries, and the indexer then returns Nothing.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class TaxRecordDetails1Collection
        Inherits ArrayList
        Public Sub New()
        End Sub
        Public Function Add(ByVal obj As TaxRecordDetails1) As TaxRecordDetails1
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' The new record is appended at the end, after any existing entries.
        ''' </summary>
        Public Function Add() As TaxRecordDetails1
            Return Add(New TaxRecordDetails1())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As TaxRecordDetails1)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As TaxRecordDetails1)
            MyBase.Remove(obj)
        End Sub
        Default Public Overloads Property Item(ByVal index As Integer) As TaxRecordDetails1
            Get
                Return CType(MyBase.Item(index), TaxRecordDetails1)
            End Get
            Set(ByVal value As TaxRecordDetails1)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Typed list of strings, one per address line. Order is kept as added, so Insert is the way to
    ''' place a line before existing ones.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class AdrLineCollection
        Inherits ArrayList
        Public Sub New()
        End Sub
        Public Function Add(ByVal obj As String) As String
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' Index may equal Count, which appends. A larger or negative index throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As String)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As String)
            MyBase.Remove(obj)
        End Sub
        Default Public Overloads Property Item(ByVal index As Integer) As String
            Get
                Return CType(MyBase.Item(index), String)
            End Get
            Set(ByVal value As String)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Typed list of CreditTransferTransactionInformation14 entries, filled either with prepared
    ''' objects or with empty ones from the parameterless Add.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class CreditTransferTransactionInformation14Collection
        Inherits ArrayList
        Public Sub New()
        End Sub
        Public Function Add(ByVal obj As CreditTransferTransactionInformation14) As CreditTransferTransactionInformation14
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' Returns the same reference that was stored, so changes made to it afterwards show up in
        ''' the list.
        ''' </summary>
        Public Function Add() As CreditTransferTransactionInformation14
            Return Add(New CreditTransferTransactionInformation14())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As CreditTransferTransactionInformation14)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As CreditTransferTransactionInformation14)
            MyBase.Remove(obj)
        End Sub
        Default Public Overloads Property Item(ByVal index As Integer) As CreditTransferTransactionInformation14
            Get
                Return CType(MyBase.Item(index), CreditTransferTransactionInformation14)
            End Get
            Set(ByVal value As CreditTransferTransactionInformation14)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Typed list of free-text strings, with no parameterless Add because there is no object to
    ''' create.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class AddtlRmtInfCollection
        Inherits ArrayList
        Public Sub New()
        End Sub
        Public Function Add(ByVal obj As String) As String
            MyBase.Add(obj)
            Return obj
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As String)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As String)
            MyBase.Remove(obj)
        End Sub
        ''' <summary>
        ''' Setting an index replaces the string there, without inserting or shifting later ones.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As String
            Get
                Return CType(MyBase.Item(index), String)
            End Get
            Set(ByVal value As String)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Typed list of ReferredDocumentInformation3 entries.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class ReferredDocumentInformation3Collection
        Inherits ArrayList
        Public Sub New()
        End Sub
        Public Function Add(ByVal obj As ReferredDocumentInformation3) As ReferredDocumentInformation3
            MyBase.Add(obj)
            Return obj
        End Function
        Public Function Add() As ReferredDocumentInformation3
            Return Add(New ReferredDocumentInformation3())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As ReferredDocumentInformation3)
            MyBase.Insert(index, obj)
        End Sub
        ''' <summary>
        ''' Equality is by reference for class types unless Equals is overridden, so only the same
        ''' instance is removed.
        ''' </summary>
        Public Shadows Sub Remove(ByVal obj As ReferredDocumentInformation3)
            MyBase.Remove(obj)
        End Sub
        Default Public Overloads Property Item(ByVal index As Integer) As ReferredDocumentInformation3
            Get
                Return CType(MyBase.Item(index), ReferredDocumentInformation3)
            End Get
            Set(ByVal value As ReferredDocumentInformation3)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Typed list of InstructionForCreditorAgent1 entries.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class InstructionForCreditorAgent1Collection
        Inherits ArrayList
        Public Sub New()
        End Sub
        Public Function Add(ByVal obj As InstructionForCreditorAgent1) As InstructionForCreditorAgent1
            MyBase.Add(obj)
            Return obj
        End Function
        Public Function Add() As InstructionForCreditorAgent1
            Return Add(New InstructionForCreditorAgent1())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As InstructionForCreditorAgent1)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As InstructionForCreditorAgent1)
            MyBase.Remove(obj)
        End Sub
        ''' <summary>
        ''' The setter stores any value of the element type at an existing index, and Count is
        ''' unchanged.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As InstructionForCreditorAgent1
            Get
                Return CType(MyBase.Item(index), InstructionForCreditorAgent1)
            End Get
            Set(ByVal value As InstructionForCreditorAgent1)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Typed list of GenericOrganisationIdentification1 entries, following the same Add, Insert,
    ''' Remove and indexer pattern as the other collections.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class GenericOrganisationIdentification1Collection
        Inherits ArrayList
        Public Sub New()
        End Sub
        Public Function Add(ByVal obj As GenericOrganisationIdentification1) As GenericOrganisationIdentification1
            MyBase.Add(obj)
            Return obj
        End Function
        Public Function Add() As GenericOrganisationIdentification1
            Return Add(New GenericOrganisationIdentification1())
        End Function
        Public Shadows Sub Insert(ByVal index As Integer, ByVal obj As GenericOrganisationIdentification1)
            MyBase.Insert(index, obj)
        End Sub
        Public Shadows Sub Remove(ByVal obj As GenericOrganisationIdentification1)
            MyBase.Remove(obj)
        End Sub
        ''' <summary>
        ''' Reading casts the stored object back to GenericOrganisationIdentification1 before
        ''' returning it.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As GenericOrganisationIdentification1
            Get
                Return CType(MyBase.Item(index), GenericOrganisationIdentification1)
            End Get
            Set(ByVal value As GenericOrganisationIdentification1)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
End Namespace
