' Provides list wrappers over ArrayList for the camt.053.001.02 types, and is compiled only when
' Config_SchemaValidationOnly is not defined. Every class shadows the default Item indexer with a
' version that casts to its element type. Each also adds typed Add, Insert and Remove overloads
' that forward to the ArrayList base, so storage, growth, ordering and equality all come from
' ArrayList. Add returns the object it appended. In the wrappers for non-String element types, a
' parameterless Add creates, appends and returns a new empty element so a caller can fill it in
' place. The three String wrappers have no parameterless Add.
#If Not Config_SchemaValidationOnly Then
Imports System.ComponentModel

Namespace camt_053_001_02

    ''' <summary>
    ''' Holds ProprietaryParty2 items. Serializable is repeated on each wrapper because
    ''' SerializableAttribute is not inherited from ArrayList by derived classes.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ProprietaryParty2Collection
        Inherits ArrayList
        ''' <summary>
        ''' Shadows hides ArrayList's Object-typed Item only when the list is used through a
        ''' ProprietaryParty2Collection reference. Through an ArrayList or IList reference, the base
        ''' indexer runs and accepts any object.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As ProprietaryParty2
            Get
                ' CType throws InvalidCastException if the slot holds an object of another type.
                ' An index outside 0 to Count - 1 makes the base throw
                ' ArgumentOutOfRangeException. A stored Nothing comes back as Nothing.
                Return CType(MyBase.Item(index), ProprietaryParty2)
            End Get
            Set(ByVal Value As ProprietaryParty2)
                MyBase.Item(index) = Value
            End Set
        End Property
        ''' <summary>
        ''' Returning the argument lets a caller build and append in one expression. Because of
        ''' Overloads, the base Add(Object) overload stays callable alongside this one.
        ''' </summary>
        Public Overloads Function Add(ByVal obj As ProprietaryParty2) As ProprietaryParty2
            MyBase.Add(obj)
            Return obj
        End Function
        ''' <summary>
        ''' Example: on an empty collection, Add() appends one new ProprietaryParty2 at index 0 and
        ''' Count becomes 1. The returned reference is the stored item, so fields set through it
        ''' show in the list.
        ''' </summary>
        Public Overloads Function Add() As ProprietaryParty2
            Return Add(New ProprietaryParty2())
        End Function

        ''' <summary>
        ''' Valid indexes run from 0 to Count inclusive. Inserting at Count appends, and items at or
        ''' after index shift up by one.
        ''' </summary>
        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ProprietaryParty2)
            MyBase.Insert(index, obj)
        End Sub
        ''' <summary>
        ''' Removes only the first item equal to obj by Equals, and does nothing when no item
        ''' matches.
        ''' </summary>
        Public Overloads Sub Remove(ByVal obj As ProprietaryParty2)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds ProprietaryAgent2 items. The wrapper adds no fields of its own, so Count, Clear,
    ''' RemoveAt, Sort and the other ArrayList members act on it unchanged.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ProprietaryAgent2Collection
        Inherits ArrayList
        ''' <summary>
        ''' Assigning through the indexer replaces an existing slot and cannot grow the list. With
        ''' Count 2, setting index 2 throws ArgumentOutOfRangeException, whereas Add would append.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As ProprietaryAgent2
            Get
                Return CType(MyBase.Item(index), ProprietaryAgent2)
            End Get
            Set(ByVal Value As ProprietaryAgent2)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As ProprietaryAgent2) As ProprietaryAgent2
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As ProprietaryAgent2
            ' Add() routes through the typed Add(obj) overload, so both forms append at the end in
            ' the same way.
            Return Add(New ProprietaryAgent2())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ProprietaryAgent2)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As ProprietaryAgent2)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds Rate3 items in ArrayList's Object storage. The typed signatures only govern what
    ''' passes through these members, not what the list can hold.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class Rate3Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As Rate3
            Get
                Return CType(MyBase.Item(index), Rate3)
            End Get
            Set(ByVal Value As Rate3)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As Rate3) As Rate3
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As Rate3
            Return Add(New Rate3())
        End Function

        ''' <summary>
        ''' Example: inserting x at index 0 into [a, b] gives [x, a, b], and inserting at index 2
        ''' gives [a, b, x]. Index 3 throws ArgumentOutOfRangeException.
        ''' </summary>
        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As Rate3)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As Rate3)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds ChargesInformation6 items, and duplicates are allowed. Adding the same instance twice
    ''' stores it at two indexes.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ChargesInformation6Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As ChargesInformation6
            Get
                Return CType(MyBase.Item(index), ChargesInformation6)
            End Get
            Set(ByVal Value As ChargesInformation6)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As ChargesInformation6) As ChargesInformation6
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As ChargesInformation6
            Return Add(New ChargesInformation6())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ChargesInformation6)
            MyBase.Insert(index, obj)
        End Sub
        ''' <summary>
        ''' When ChargesInformation6 does not override Equals, matching is by reference. Only the
        ''' exact instance that was added is removed, and an equal-looking separate object is
        ''' ignored.
        ''' </summary>
        Public Overloads Sub Remove(ByVal obj As ChargesInformation6)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds ProprietaryPrice2 items. A Nothing passed to Add(obj) is stored as a real slot that
    ''' counts toward Count, and the typed indexer returns it as Nothing.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ProprietaryPrice2Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As ProprietaryPrice2
            Get
                Return CType(MyBase.Item(index), ProprietaryPrice2)
            End Get
            Set(ByVal Value As ProprietaryPrice2)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As ProprietaryPrice2) As ProprietaryPrice2
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As ProprietaryPrice2
            Return Add(New ProprietaryPrice2())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ProprietaryPrice2)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As ProprietaryPrice2)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds TransactionInterest2 items in insertion order. Walking the indexer from 0 to Count - 1
    ''' returns them in the sequence they were added or inserted.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class TransactionInterest2Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As TransactionInterest2
            Get
                Return CType(MyBase.Item(index), TransactionInterest2)
            End Get
            Set(ByVal Value As TransactionInterest2)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As TransactionInterest2) As TransactionInterest2
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As TransactionInterest2
            Return Add(New TransactionInterest2())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As TransactionInterest2)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As TransactionInterest2)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds StructuredRemittanceInformation7 items. For Each uses ArrayList's enumerator, which
    ''' throws InvalidOperationException if Add, Insert or Remove changes the list while the loop is
    ''' running.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class StructuredRemittanceInformation7Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As StructuredRemittanceInformation7
            Get
                Return CType(MyBase.Item(index), StructuredRemittanceInformation7)
            End Get
            Set(ByVal Value As StructuredRemittanceInformation7)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As StructuredRemittanceInformation7) As StructuredRemittanceInformation7
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As StructuredRemittanceInformation7
            Return Add(New StructuredRemittanceInformation7())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As StructuredRemittanceInformation7)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As StructuredRemittanceInformation7)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds ReportEntry2 items. Because Add() returns the stored instance, a caller can append an
    ''' entry and set its fields on the returned object right away.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ReportEntry2Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As ReportEntry2
            Get
                Return CType(MyBase.Item(index), ReportEntry2)
            End Get
            Set(ByVal Value As ReportEntry2)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As ReportEntry2) As ReportEntry2
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As ReportEntry2
            Return Add(New ReportEntry2())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ReportEntry2)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As ReportEntry2)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds EntryDetails1 items. ArrayList's RemoveAt still works by position, removing the item
    ''' at that index and shifting later items down by one.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class EntryDetails1Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As EntryDetails1
            Get
                Return CType(MyBase.Item(index), EntryDetails1)
            End Get
            Set(ByVal Value As EntryDetails1)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As EntryDetails1) As EntryDetails1
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As EntryDetails1
            Return Add(New EntryDetails1())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As EntryDetails1)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As EntryDetails1)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds TaxRecordDetails1 items. None of these wrappers checks bounds, so an invalid index in
    ''' Item or Insert surfaces as ArgumentOutOfRangeException from ArrayList.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class TaxRecordDetails1Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As TaxRecordDetails1
            Get
                Return CType(MyBase.Item(index), TaxRecordDetails1)
            End Get
            Set(ByVal Value As TaxRecordDetails1)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As TaxRecordDetails1) As TaxRecordDetails1
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As TaxRecordDetails1
            Return Add(New TaxRecordDetails1())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As TaxRecordDetails1)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As TaxRecordDetails1)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds AccountInterest2 items. ArrayList grows its internal array automatically when Add or
    ''' Insert exceeds capacity, so no size needs to be set in advance.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AccountInterest2Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As AccountInterest2
            Get
                Return CType(MyBase.Item(index), AccountInterest2)
            End Get
            Set(ByVal Value As AccountInterest2)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As AccountInterest2) As AccountInterest2
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As AccountInterest2
            Return Add(New AccountInterest2())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As AccountInterest2)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As AccountInterest2)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds String items. There is no parameterless Add, so each append must supply the string to
    ''' store.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AdrLineCollection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As String
            Get
                ' For a String target, CType performs a Visual Basic conversion rather than a
                ' plain cast. If a non-string value reached the list through the base Object
                ' members, an Integer 5 comes back as "5" instead of raising InvalidCastException.
                Return CType(MyBase.Item(index), String)
            End Get
            Set(ByVal Value As String)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As String) As String
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
            MyBase.Insert(index, obj)
        End Sub
        ''' <summary>
        ''' String Equals compares by value and only the first match is taken. Removing "a" from
        ''' ["a", "b", "a"] leaves ["b", "a"].
        ''' </summary>
        Public Overloads Sub Remove(ByVal obj As String)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds DocumentAdjustment1 items. Add and Insert both accept Nothing, and Remove(Nothing)
    ''' removes the first Nothing slot if one exists.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class DocumentAdjustment1Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As DocumentAdjustment1
            Get
                Return CType(MyBase.Item(index), DocumentAdjustment1)
            End Get
            Set(ByVal Value As DocumentAdjustment1)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As DocumentAdjustment1) As DocumentAdjustment1
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As DocumentAdjustment1
            Return Add(New DocumentAdjustment1())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As DocumentAdjustment1)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As DocumentAdjustment1)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds CashBalance3 items. Add() builds each new element with its parameterless constructor,
    ''' so the element starts in that type's default state.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class CashBalance3Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As CashBalance3
            Get
                Return CType(MyBase.Item(index), CashBalance3)
            End Get
            Set(ByVal Value As CashBalance3)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As CashBalance3) As CashBalance3
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As CashBalance3
            Return Add(New CashBalance3())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As CashBalance3)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As CashBalance3)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds ProprietaryDate2 items. The shadowed Item setter stores the value as given, without
    ''' checking for duplicates or Nothing.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ProprietaryDate2Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As ProprietaryDate2
            Get
                Return CType(MyBase.Item(index), ProprietaryDate2)
            End Get
            Set(ByVal Value As ProprietaryDate2)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As ProprietaryDate2) As ProprietaryDate2
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As ProprietaryDate2
            Return Add(New ProprietaryDate2())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ProprietaryDate2)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As ProprietaryDate2)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds String items and works like AdrLineCollection. Add(obj) returns the string it stored,
    ''' so a caller can append a value and use it in the same expression.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AddtlRmtInfCollection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As String
            Get
                Return CType(MyBase.Item(index), String)
            End Get
            Set(ByVal Value As String)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As String) As String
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
    ''' Holds ReferredDocumentInformation3 items. ArrayList's Clear empties the list in one call,
    ''' after which Count is 0 and reading index 0 throws.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ReferredDocumentInformation3Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As ReferredDocumentInformation3
            Get
                Return CType(MyBase.Item(index), ReferredDocumentInformation3)
            End Get
            Set(ByVal Value As ReferredDocumentInformation3)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As ReferredDocumentInformation3) As ReferredDocumentInformation3
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As ReferredDocumentInformation3
            Return Add(New ReferredDocumentInformation3())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ReferredDocumentInformation3)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As ReferredDocumentInformation3)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds String items. Remove(obj) with a string that is not present leaves the list unchanged
    ''' and raises no error.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AddtlInfCollection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As String
            Get
                Return CType(MyBase.Item(index), String)
            End Get
            Set(ByVal Value As String)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As String) As String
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
    ''' Holds AmountAndCurrencyExchangeDetails4 items. Binary serialization of the wrapper also
    ''' requires each stored element to be serializable, because ArrayList serializes its contents.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AmountAndCurrencyExchangeDetails4Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As AmountAndCurrencyExchangeDetails4
            Get
                Return CType(MyBase.Item(index), AmountAndCurrencyExchangeDetails4)
            End Get
            Set(ByVal Value As AmountAndCurrencyExchangeDetails4)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As AmountAndCurrencyExchangeDetails4) As AmountAndCurrencyExchangeDetails4
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As AmountAndCurrencyExchangeDetails4
            Return Add(New AmountAndCurrencyExchangeDetails4())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As AmountAndCurrencyExchangeDetails4)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As AmountAndCurrencyExchangeDetails4)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds GenericPersonIdentification1 items. ArrayList's Contains and IndexOf use the same
    ''' Equals matching as Remove, so all three agree on which item is found first.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class GenericPersonIdentification1Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As GenericPersonIdentification1
            Get
                Return CType(MyBase.Item(index), GenericPersonIdentification1)
            End Get
            Set(ByVal Value As GenericPersonIdentification1)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As GenericPersonIdentification1) As GenericPersonIdentification1
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As GenericPersonIdentification1
            Return Add(New GenericPersonIdentification1())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As GenericPersonIdentification1)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As GenericPersonIdentification1)
            MyBase.Remove(obj)
        End Sub
    End Class

    ''' <summary>
    ''' Holds TaxRecord1 items. Each parameterless Add() appends one element, so three calls on an
    ''' empty list leave Count at 3 with indexes 0, 1 and 2.
    ''' </summary>
    <Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class TaxRecord1Collection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As TaxRecord1
            Get
                Return CType(MyBase.Item(index), TaxRecord1)
            End Get
            Set(ByVal Value As TaxRecord1)
                MyBase.Item(index) = Value
            End Set
        End Property
        Public Overloads Function Add(ByVal obj As TaxRecord1) As TaxRecord1
            MyBase.Add(obj)
            Return obj
        End Function
        Public Overloads Function Add() As TaxRecord1
            Return Add(New TaxRecord1())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As TaxRecord1)
            MyBase.Insert(index, obj)
        End Sub
        Public Overloads Sub Remove(ByVal obj As TaxRecord1)
            MyBase.Remove(obj)
        End Sub
    End Class

End Namespace
#End If
