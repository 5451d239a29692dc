' Defines classes that XmlSerializer maps to the pain.002.001.02 namespace: typed ArrayList
' collections for repeating elements, the message root, and a party choice. The root and
' Party2Choice expose public fields as the serialized elements and mark their properties ignored.
' Each property getter creates its object on first read, so merely touching a property makes that
' element appear on output. MakeSchemaCompliant works downward from the root: it forces the header
' and original-group parts into existence and asks each to complete itself, while Party2Choice
' settles which branch of its choice to complete.
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace pain_002_001_02
''' <summary>
''' Each collection class here has the same shape: overloads typed to its element wrap ArrayList's
''' Add, Insert and Remove, plus a shadowing indexer, while inherited ArrayList members stay
''' untyped.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class StructuredRemittanceInformation6Collection
	Inherits System.Collections.ArrayList
	''' <summary>
	''' Returns the stored instance so it can be filled in place; Nothing is accepted and stored as
	''' an element.
	''' </summary>
	Public Overloads Function Add(ByVal obj As StructuredRemittanceInformation6) As StructuredRemittanceInformation6
		MyBase.Add(obj)
		Return obj
	End Function
	
	''' <summary>
	''' A convenience form that builds an empty element, appends it and returns it.
	''' </summary>
	Public Overloads Function Add() As StructuredRemittanceInformation6
		Return Add(New StructuredRemittanceInformation6())
	End Function
	
	Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As StructuredRemittanceInformation6)
		MyBase.Insert(index, obj)
	End Sub
	
	Public Overloads Sub Remove(ByVal obj As StructuredRemittanceInformation6)
		MyBase.Remove(obj)
	End Sub
	
	''' <summary>
	''' The getter's cast throws InvalidCastException when an entry of another type was added
	''' through ArrayList members. Because of Shadows, an ArrayList-typed reference bypasses this
	''' property.
	''' </summary>
	Default Public Shadows Property Item(ByVal index As Integer) As StructuredRemittanceInformation6
		Get
			Return CType(MyBase.Item(index),StructuredRemittanceInformation6)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class PaymentTransactionInformation1Collection
	Inherits System.Collections.ArrayList
	Public Overloads Function Add(ByVal obj As PaymentTransactionInformation1) As PaymentTransactionInformation1
		MyBase.Add(obj)
		Return obj
	End Function
	
	Public Overloads Function Add() As PaymentTransactionInformation1
		Return Add(New PaymentTransactionInformation1())
	End Function
	
	''' <summary>
	''' The position must be between 0 and Count, otherwise ArrayList throws
	''' ArgumentOutOfRangeException.
	''' </summary>
	Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As PaymentTransactionInformation1)
		MyBase.Insert(index, obj)
	End Sub
	
	''' <summary>
	''' Removes the first entry for which Equals matches obj; an absent obj is ignored.
	''' </summary>
	Public Overloads Sub Remove(ByVal obj As PaymentTransactionInformation1)
		MyBase.Remove(obj)
	End Sub
	
	Default Public Shadows Property Item(ByVal index As Integer) As PaymentTransactionInformation1
		Get
			Return CType(MyBase.Item(index),PaymentTransactionInformation1)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class StatusReasonInformation1Collection
	Inherits System.Collections.ArrayList
	Public Overloads Function Add(ByVal obj As StatusReasonInformation1) As StatusReasonInformation1
		MyBase.Add(obj)
		Return obj
	End Function
	
	Public Overloads Function Add() As StatusReasonInformation1
		Return Add(New StatusReasonInformation1())
	End Function
	
	Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As StatusReasonInformation1)
		MyBase.Insert(index, obj)
	End Sub
	
	Public Overloads Sub Remove(ByVal obj As StatusReasonInformation1)
		MyBase.Remove(obj)
	End Sub
	
	Default Public Shadows Property Item(ByVal index As Integer) As StatusReasonInformation1
		Get
			Return CType(MyBase.Item(index),StatusReasonInformation1)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

''' <summary>
''' String collections have no parameterless Add, since there is no blank element to construct;
''' callers pass the text directly.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class AdrLineCollection
	Inherits System.Collections.ArrayList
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
	
	''' <summary>
	''' Reading an entry that was stored as a non-String object throws InvalidCastException from the
	''' CType.
	''' </summary>
	Default Public Shadows Property Item(ByVal index As Integer) As String
		Get
			Return CType(MyBase.Item(index),String)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class ChargesInformation1Collection
	Inherits System.Collections.ArrayList
	Public Overloads Function Add(ByVal obj As ChargesInformation1) As ChargesInformation1
		MyBase.Add(obj)
		Return obj
	End Function
	
	Public Overloads Function Add() As ChargesInformation1
		Return Add(New ChargesInformation1())
	End Function
	
	Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ChargesInformation1)
		MyBase.Insert(index, obj)
	End Sub
	
	Public Overloads Sub Remove(ByVal obj As ChargesInformation1)
		MyBase.Remove(obj)
	End Sub
	
	Default Public Shadows Property Item(ByVal index As Integer) As ChargesInformation1
		Get
			Return CType(MyBase.Item(index),ChargesInformation1)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

''' <summary>
''' The same string-only shape as AdrLineCollection.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class UstrdCollection
	Inherits System.Collections.ArrayList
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
	
	Default Public Shadows Property Item(ByVal index As Integer) As String
		Get
			Return CType(MyBase.Item(index),String)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class NumberOfTransactionsPerStatus1Collection
	Inherits System.Collections.ArrayList
	Public Overloads Function Add(ByVal obj As NumberOfTransactionsPerStatus1) As NumberOfTransactionsPerStatus1
		MyBase.Add(obj)
		Return obj
	End Function
	
	Public Overloads Function Add() As NumberOfTransactionsPerStatus1
		Return Add(New NumberOfTransactionsPerStatus1())
	End Function
	
	Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As NumberOfTransactionsPerStatus1)
		MyBase.Insert(index, obj)
	End Sub
	
	Public Overloads Sub Remove(ByVal obj As NumberOfTransactionsPerStatus1)
		MyBase.Remove(obj)
	End Sub
	
	Default Public Shadows Property Item(ByVal index As Integer) As NumberOfTransactionsPerStatus1
		Get
			Return CType(MyBase.Item(index),NumberOfTransactionsPerStatus1)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class ReferredDocumentAmount1ChoiceCollection
	Inherits System.Collections.ArrayList
	Public Overloads Function Add(ByVal obj As ReferredDocumentAmount1Choice) As ReferredDocumentAmount1Choice
		MyBase.Add(obj)
		Return obj
	End Function
	
	Public Overloads Function Add() As ReferredDocumentAmount1Choice
		Return Add(New ReferredDocumentAmount1Choice())
	End Function
	
	Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As ReferredDocumentAmount1Choice)
		MyBase.Insert(index, obj)
	End Sub
	
	Public Overloads Sub Remove(ByVal obj As ReferredDocumentAmount1Choice)
		MyBase.Remove(obj)
	End Sub
	
	Default Public Shadows Property Item(ByVal index As Integer) As ReferredDocumentAmount1Choice
		Get
			Return CType(MyBase.Item(index),ReferredDocumentAmount1Choice)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

''' <summary>
''' Another string-only collection; entries keep their insertion order.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class AddtlStsRsnInfCollection
	Inherits System.Collections.ArrayList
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
	
	Default Public Shadows Property Item(ByVal index As Integer) As String
		Get
			Return CType(MyBase.Item(index),String)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class PersonIdentification3Collection
	Inherits System.Collections.ArrayList
	Public Overloads Function Add(ByVal obj As PersonIdentification3) As PersonIdentification3
		MyBase.Add(obj)
		Return obj
	End Function
	
	Public Overloads Function Add() As PersonIdentification3
		Return Add(New PersonIdentification3())
	End Function
	
	Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As PersonIdentification3)
		MyBase.Insert(index, obj)
	End Sub
	
	Public Overloads Sub Remove(ByVal obj As PersonIdentification3)
		MyBase.Remove(obj)
	End Sub
	
	Default Public Shadows Property Item(ByVal index As Integer) As PersonIdentification3
		Get
			Return CType(MyBase.Item(index),PersonIdentification3)
		End Get
		Set
			MyBase.Item(index) = Value
		End Set
	End Property
End Class

''' <summary>
''' The message root. Each public field below maps to one element, and IsNullable False means a
''' Nothing field is left out rather than written as a nil element.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="pain_002_001_02", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class pain_002_001_02
	
	<System.Xml.Serialization.XmlElementAttribute("GrpHdr",Type:= GetType(GroupHeader5),IsNullable:=false,Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __GrpHdr As GroupHeader5
	
	<System.Xml.Serialization.XmlElementAttribute("OrgnlGrpInfAndSts",Type:= GetType(OriginalGroupInformation1),IsNullable:=false,Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __OrgnlGrpInfAndSts As OriginalGroupInformation1
	
	''' <summary>
	''' Writes one TxInfAndSts element per entry, with no wrapper and in collection order; an empty
	''' or Nothing collection writes none.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("TxInfAndSts",Type:= GetType(PaymentTransactionInformation1),IsNullable:=false,Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __TxInfAndStsCollection As PaymentTransactionInformation1Collection
	
	''' <summary>
	''' XmlIgnore keeps this property from becoming a second GrpHdr element; only the field above is
	''' serialized.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property GrpHdr() As GroupHeader5
		Get
			' Reading GrpHdr on an empty message creates an empty GroupHeader5, which will then be
			' written. Code that only needs to test for presence must read __GrpHdr instead.
			If __GrpHdr Is Nothing Then
				__GrpHdr = new GroupHeader5()
			End If
			Return __GrpHdr
		End Get
		Set
			__GrpHdr = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property OrgnlGrpInfAndSts() As OriginalGroupInformation1
		Get
			If __OrgnlGrpInfAndSts Is Nothing Then
				__OrgnlGrpInfAndSts = new OriginalGroupInformation1()
			End If
			Return __OrgnlGrpInfAndSts
		End Get
		Set
			__OrgnlGrpInfAndSts = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property TxInfAndStsCollection() As PaymentTransactionInformation1Collection
		Get
			' This follows the same lazy pattern, but unlike the two single parts, an empty
			' collection created here adds no elements to the output.
			If __TxInfAndStsCollection Is Nothing Then
				__TxInfAndStsCollection = new PaymentTransactionInformation1Collection()
			End If
			Return __TxInfAndStsCollection
		End Get
		Set
			__TxInfAndStsCollection = value
		End Set
	End Property
	
	''' <summary>
	''' Both calls go through the properties, so a missing GrpHdr or OrgnlGrpInfAndSts is created
	''' before being completed. TxInfAndStsCollection is not visited, so its entries keep whatever
	''' state they have.
	''' </summary>
	Public Sub MakeSchemaCompliant() 
	    Me.GrpHdr.MakeSchemaCompliant
	    Me.OrgnlGrpInfAndSts.MakeSchemaCompliant
	    
	End Sub
End Class

''' <summary>
''' The two fields are alternative branches: OrgId appears at most once, and PrvtId repeats once per
''' entry of __PrvtIdCollection, each as a sibling element.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Party2Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class Party2Choice
	
	<System.Xml.Serialization.XmlElementAttribute("OrgId",Type:= GetType(OrganisationIdentification2),IsNullable:=false,Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __OrgId As OrganisationIdentification2
	
	<System.Xml.Serialization.XmlElementAttribute("PrvtId",Type:= GetType(PersonIdentification3),IsNullable:=false,Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public __PrvtIdCollection As PersonIdentification3Collection
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property OrgId() As OrganisationIdentification2
		Get
			If __OrgId Is Nothing Then
				__OrgId = new OrganisationIdentification2()
			End If
			Return __OrgId
		End Get
		Set
			__OrgId = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property PrvtIdCollection() As PersonIdentification3Collection
		Get
			If __PrvtIdCollection Is Nothing Then
				__PrvtIdCollection = new PersonIdentification3Collection()
			End If
			Return __PrvtIdCollection
		End Get
		Set
			__PrvtIdCollection = value
		End Set
	End Property
	
	''' <summary>
	''' After this call, one branch of the choice is present. Existing PrvtId entries are kept and
	''' filled when no OrgId is set; otherwise OrgId is created if needed and filled.
	''' </summary>
	Public Sub MakeSchemaCompliant() 
	    Dim ChoiceItem As PersonIdentification3
	    ' With an OrgId set, or no PrvtId entries, only OrgId is filled. Otherwise every existing
	    ' PrvtId entry is filled and none are added.
	    If (Me.__OrgId IsNot Nothing) OrElse (Me.__PrvtIdCollection Is Nothing) OrElse (Me.__PrvtIdCollection.Count = 0) Then
	        ' Going through the OrgId property matters here: when both branches are empty, the
	        ' getter creates the OrganisationIdentification2, so the choice ends with OrgId
	        ' present. For example, with both fields Nothing, a new OrgId is created and
	        ' completed. With OrgId set and three PrvtId entries, only OrgId is completed and the
	        ' three entries stay as they were.
	        Me.OrgId.MakeSchemaCompliant
	    Else
	        Dim ChoiceItemEnumerator As System.Collections.IEnumerator
	        ' Enumerates the live collection, so each entry must be a non-Nothing
	        ' PersonIdentification3, or the cast or the call on it throws. For example, two
	        ' entries and no OrgId give two MakeSchemaCompliant calls, and OrgId stays Nothing.
	        ChoiceItemEnumerator = Me.PrvtIdCollection.GetEnumerator
	        ' MoveNext would return False at once for an empty collection, but that case never
	        ' reaches here because the test above sends it to OrgId.
	        Do While ChoiceItemEnumerator.MoveNext
	            ChoiceItem = CType(ChoiceItemEnumerator.Current,PersonIdentification3)
	            ChoiceItem.MakeSchemaCompliant
	        Loop
	    End If
	    
	End Sub
End Class
End Namespace
