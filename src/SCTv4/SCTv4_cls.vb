' Strongly typed list wrappers over ArrayList, one class per element type. Each class adds Add,
' Insert, Remove and a default Item property for its type, casting to and from Object around the
' inherited storage. Count, enumeration, clearing and serialization come unchanged from ArrayList.
' Every class except AdrLineCollection also has a parameterless Add that appends a new default
' instance and returns it for the caller to fill in.
Imports SoldeLia.SCTv4_Simple
Namespace SCTv4
''' <summary>
'''Liste des objets d'information réglementaire de type "RegulatoryReporting3" déclarés dans le module SCT 
'''</summary>
<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class RegulatoryReporting3Collection
Inherits System.Collections.ArrayList

	Public Sub New()
		MyBase.New()
    End Sub

	''' <summary>
	''' Returns the same reference it stored, so a caller can add an element and keep working with
	''' it in one expression; Nothing is accepted and stored as an element.
	''' </summary>
	Public Function Add(ByVal obj As RegulatoryReporting3) As RegulatoryReporting3
		MyBase.Add(obj)
		Return obj
    End Function

	''' <summary>
	''' Creates a default instance, appends it through the typed Add and returns it, so the element
	''' is already in the list while the caller fills it in.
	''' </summary>
	Public Function Add() As RegulatoryReporting3
		Return Add(New RegulatoryReporting3())
    End Function

	''' <summary>
	''' ArrayList throws ArgumentOutOfRangeException when index is below 0 or above Count; an index
	''' equal to Count appends.
	''' </summary>
	Public Sub Insert(ByVal index As Integer, ByVal obj As RegulatoryReporting3)
		MyBase.Insert(index, obj)
    End Sub

	''' <summary>
	''' Removes only the first element that Equals obj, and does nothing when none matches.
	''' </summary>
	Public Sub Remove(ByVal obj As RegulatoryReporting3)
		MyBase.Remove(obj)
    End Sub

	''' <summary>
	''' The getter casts whatever is stored at index. An object of another type added through an
	''' ArrayList reference makes CType throw InvalidCastException, while a stored Nothing is
	''' returned as Nothing.
	''' </summary>
	Public Default Overloads Property Item(ByVal index As Integer) As RegulatoryReporting3
		Get
			Return CType(MyBase.Item(index),RegulatoryReporting3)
		End Get
		Set(ByVal Value As RegulatoryReporting3)
			MyBase.Item(index) = Value
		End Set
	End Property

End Class

''' <summary>
'''Série des informations relatives aux factures commerciales, à des conventions de crédit ou toute autre information structurée. 
'''</summary>
<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class StructuredRemittanceInformation7Collection
Inherits System.Collections.ArrayList

	Public Sub New()
		MyBase.New()
    End Sub

	Public Function Add(ByVal obj As StructuredRemittanceInformation7) As StructuredRemittanceInformation7
		MyBase.Add(obj)
		Return obj
    End Function

	Public Function Add() As StructuredRemittanceInformation7
		Return Add(New StructuredRemittanceInformation7())
    End Function

	Public Sub Insert(ByVal index As Integer, ByVal obj As StructuredRemittanceInformation7)
		MyBase.Insert(index, obj)
    End Sub

	Public Sub Remove(ByVal obj As StructuredRemittanceInformation7)
		MyBase.Remove(obj)
    End Sub

	''' <summary>
	''' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException from ArrayList, for both
	''' get and set.
	''' </summary>
	Public Default Overloads Property Item(ByVal index As Integer) As StructuredRemittanceInformation7
		Get
			Return CType(MyBase.Item(index),StructuredRemittanceInformation7)
		End Get
		Set(ByVal Value As StructuredRemittanceInformation7)
			MyBase.Item(index) = Value
		End Set
	End Property

End Class

''' <summary>
'''Série des informations relatives aux processus d'authorisation 
'''</summary>
<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class Authorisation1ChoiceCollection
Inherits System.Collections.ArrayList

	Public Sub New()
		MyBase.New()
    End Sub

	Public Function Add(ByVal obj As Authorisation1Choice) As Authorisation1Choice
		MyBase.Add(obj)
		Return obj
    End Function

	''' <summary>
	''' Each call allocates a new Authorisation1Choice, so two calls add two distinct elements.
	''' </summary>
	Public Function Add() As Authorisation1Choice
		Return Add(New Authorisation1Choice())
    End Function

	Public Sub Insert(ByVal index As Integer, ByVal obj As Authorisation1Choice)
		MyBase.Insert(index, obj)
    End Sub

	Public Sub Remove(ByVal obj As Authorisation1Choice)
		MyBase.Remove(obj)
    End Sub

	Public Default Overloads Property Item(ByVal index As Integer) As Authorisation1Choice
		Get
			Return CType(MyBase.Item(index),Authorisation1Choice)
		End Get
		Set(ByVal Value As Authorisation1Choice)
			MyBase.Item(index) = Value
		End Set
	End Property

End Class

''' <summary>
''' Liste des schemes utilisés en France pour coder les identifiants 
'''</summary>
<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class GenericPersonIdentification1Collection
Inherits System.Collections.ArrayList

	Public Sub New()
		MyBase.New()
    End Sub

	Public Function Add(ByVal obj As GenericPersonIdentification1) As GenericPersonIdentification1
		MyBase.Add(obj)
		Return obj
    End Function

	''' <summary>
	''' The new GenericPersonIdentification1 goes at the end, after any elements added before it.
	''' </summary>
	Public Function Add() As GenericPersonIdentification1
		Return Add(New GenericPersonIdentification1())
    End Function

	Public Sub Insert(ByVal index As Integer, ByVal obj As GenericPersonIdentification1)
		MyBase.Insert(index, obj)
    End Sub

	Public Sub Remove(ByVal obj As GenericPersonIdentification1)
		MyBase.Remove(obj)
    End Sub

	Public Default Overloads Property Item(ByVal index As Integer) As GenericPersonIdentification1
		Get
			Return CType(MyBase.Item(index),GenericPersonIdentification1)
		End Get
		Set(ByVal Value As GenericPersonIdentification1)
			MyBase.Item(index) = Value
		End Set
	End Property

End Class

''' <summary>
''' Same typed pattern, with no XML summary. Serializable lets the list be serialized with its
''' ArrayList contents, and EditorBrowsable Advanced keeps the class out of completion lists in
''' editors that hide advanced members.
''' </summary>
<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class TaxRecordDetails1Collection
Inherits System.Collections.ArrayList

	Public Sub New()
		MyBase.New()
    End Sub

	Public Function Add(ByVal obj As TaxRecordDetails1) As TaxRecordDetails1
		MyBase.Add(obj)
		Return obj
    End Function

	Public Function Add() As TaxRecordDetails1
		Return Add(New TaxRecordDetails1())
    End Function

	Public Sub Insert(ByVal index As Integer, ByVal obj As TaxRecordDetails1)
		MyBase.Insert(index, obj)
    End Sub

	Public Sub Remove(ByVal obj As TaxRecordDetails1)
		MyBase.Remove(obj)
    End Sub

	Public Default Overloads Property Item(ByVal index As Integer) As TaxRecordDetails1
		Get
			Return CType(MyBase.Item(index),TaxRecordDetails1)
		End Get
		Set(ByVal Value As TaxRecordDetails1)
			MyBase.Item(index) = Value
		End Set
	End Property

End Class

''' <summary>
''' Identification de l'adresse 
'''</summary>
<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class AdrLineCollection
Inherits System.Collections.ArrayList

	Public Sub New()
		MyBase.New()
    End Sub

	''' <summary>
	''' The elements are plain strings, so there is no parameterless Add; the value returned is the
	''' string passed in.
	''' </summary>
	Public Function Add(ByVal obj As String) As String
		MyBase.Add(obj)
		Return obj
    End Function

	Public Sub Insert(ByVal index As Integer, ByVal obj As String)
		MyBase.Insert(index, obj)
    End Sub

	''' <summary>
	''' ArrayList.Remove compares with Equals, and String compares by value, so this removes the
	''' first element whose text matches obj, even if it is a different string instance.
	''' </summary>
	Public Sub Remove(ByVal obj As String)
		MyBase.Remove(obj)
    End Sub

	Public Default Overloads Property Item(ByVal index As Integer) As String
		Get
			Return CType(MyBase.Item(index),String)
		End Get
		Set(ByVal Value As String)
			MyBase.Item(index) = Value
		End Set
	End Property

End Class

''' <summary>
'''Montant du paiement ou de l'avoir ou de l'escompte au sein d'un paiement 
'''</summary>
<Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class DocumentAdjustment1Collection
Inherits System.Collections.ArrayList

	Public Sub New()
		MyBase.New()
    End Sub

	Public Function Add(ByVal obj As DocumentAdjustment1) As DocumentAdjustment1
		MyBase.Add(obj)
		Return obj
    End Function

	''' <summary>
	''' Appends a new DocumentAdjustment1 at position Count and returns it.
	''' </summary>
	Public Function Add() As DocumentAdjustment1
		Return Add(New DocumentAdjustment1())
    End Function

	Public Sub Insert(ByVal index As Integer, ByVal obj As DocumentAdjustment1)
		MyBase.Insert(index, obj)
    End Sub

	Public Sub Remove(ByVal obj As DocumentAdjustment1)
		MyBase.Remove(obj)
    End Sub

	Public Default Overloads Property Item(ByVal index As Integer) As DocumentAdjustment1
		Get
			Return CType(MyBase.Item(index),DocumentAdjustment1)
		End Get
		Set(ByVal Value As DocumentAdjustment1)
			MyBase.Item(index) = Value
		End Set
	End Property

End Class

End Namespace
