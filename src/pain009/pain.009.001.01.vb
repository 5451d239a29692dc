' Typed list wrappers and two choice types for the pain.009.001.01 XML namespace, shaped for
' XmlSerializer. Each collection derives from ArrayList and narrows Add, Insert, Remove and the
' default Item property to one element type, forwarding every call to the base list, so storage,
' order and index checks are ArrayList's own. The choice classes keep their data in public fields
' that carry the XML element attributes, while the same-named properties are marked XmlIgnore and
' give plain read/write access without being serialized a second time. MakeSchemaCompliant is
' declared on both choice classes and is empty in each.
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.ComponentModel

Namespace pain009
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class AdrLineCollection
        Inherits System.Collections.ArrayList
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Appends at the end and returns the same string so the caller can add and keep using the
        ''' value in one expression; a Nothing argument is stored as an element like any other.
        ''' </summary>
        Public Function Add(ByVal obj As String) As String
            MyBase.Add(obj)
            Return obj
        End Function
        
        Public Sub Insert(ByVal index As Integer, ByVal obj As String)
            MyBase.Insert(index, obj)
        End Sub
        
        ''' <summary>
        ''' ArrayList.Remove takes out only the first element that Equals the argument (for strings
        ''' that means equal text) and does nothing when no element matches.
        ''' </summary>
        Public Sub Remove(ByVal obj As String)
            MyBase.Remove(obj)
        End Sub
        
        Default Public Shadows Property Item(ByVal index As Integer) As String
            Get
                ' CType turns a Nothing element back into Nothing; an index outside 0 to Count-1
                ' raises ArgumentOutOfRangeException from ArrayList before the cast runs.
                Return CType(MyBase.Item(index),String)
            End Get
            Set
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class GenericOrganisationIdentification1Collection
        Inherits System.Collections.ArrayList
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Function Add(ByVal obj As Global.SoldeLia.pain009.GenericOrganisationIdentification1) As Global.SoldeLia.pain009.GenericOrganisationIdentification1
            MyBase.Add(obj)
            Return obj
        End Function
        
        ''' <summary>
        ''' Builds an empty GenericOrganisationIdentification1, appends it through the typed Add
        ''' above and returns it, so Count has already grown by one before the caller sets any of
        ''' its members.
        ''' </summary>
        Public Function Add() As Global.SoldeLia.pain009.GenericOrganisationIdentification1
            Return Add(New Global.SoldeLia.pain009.GenericOrganisationIdentification1)
        End Function
        
        ''' <summary>
        ''' Later elements move up one place; index may equal Count, which appends, and any other
        ''' value outside 0 to Count throws.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal obj As Global.SoldeLia.pain009.GenericOrganisationIdentification1)
            MyBase.Insert(index, obj)
        End Sub
        
        Public Sub Remove(ByVal obj As Global.SoldeLia.pain009.GenericOrganisationIdentification1)
            MyBase.Remove(obj)
        End Sub
        
        Default Public Shadows Property Item(ByVal index As Integer) As Global.SoldeLia.pain009.GenericOrganisationIdentification1
            Get
                Return CType(MyBase.Item(index),Global.SoldeLia.pain009.GenericOrganisationIdentification1)
            End Get
            Set
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class Authorisation1ChoiceCollection
        Inherits System.Collections.ArrayList
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Function Add(ByVal obj As Global.SoldeLia.pain009.Authorisation1Choice) As Global.SoldeLia.pain009.Authorisation1Choice
            MyBase.Add(obj)
            Return obj
        End Function
        
        ''' <summary>
        ''' Same pattern as the other parameterless Add methods: the new Authorisation1Choice is in
        ''' the list before it is filled in.
        ''' </summary>
        Public Function Add() As Global.SoldeLia.pain009.Authorisation1Choice
            Return Add(New Global.SoldeLia.pain009.Authorisation1Choice)
        End Function
        
        Public Sub Insert(ByVal index As Integer, ByVal obj As Global.SoldeLia.pain009.Authorisation1Choice)
            MyBase.Insert(index, obj)
        End Sub
        
        Public Sub Remove(ByVal obj As Global.SoldeLia.pain009.Authorisation1Choice)
            MyBase.Remove(obj)
        End Sub
        
        Default Public Shadows Property Item(ByVal index As Integer) As Global.SoldeLia.pain009.Authorisation1Choice
            Get
                Return CType(MyBase.Item(index),Global.SoldeLia.pain009.Authorisation1Choice)
            End Get
            Set
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class GenericPersonIdentification1Collection
        Inherits System.Collections.ArrayList
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Function Add(ByVal obj As Global.SoldeLia.pain009.GenericPersonIdentification1) As Global.SoldeLia.pain009.GenericPersonIdentification1
            MyBase.Add(obj)
            Return obj
        End Function
        
        ''' <summary>
        ''' Appends a fresh GenericPersonIdentification1 and returns it for the caller to populate
        ''' in place.
        ''' </summary>
        Public Function Add() As Global.SoldeLia.pain009.GenericPersonIdentification1
            Return Add(New Global.SoldeLia.pain009.GenericPersonIdentification1)
        End Function
        
        Public Sub Insert(ByVal index As Integer, ByVal obj As Global.SoldeLia.pain009.GenericPersonIdentification1)
            MyBase.Insert(index, obj)
        End Sub
        
        Public Sub Remove(ByVal obj As Global.SoldeLia.pain009.GenericPersonIdentification1)
            MyBase.Remove(obj)
        End Sub
        
        Default Public Shadows Property Item(ByVal index As Integer) As Global.SoldeLia.pain009.GenericPersonIdentification1
            Get
                Return CType(MyBase.Item(index),Global.SoldeLia.pain009.GenericPersonIdentification1)
            End Get
            Set
                ' The setter replaces the slot in place and does not move other elements; the
                ' index must already exist.
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' XmlSerializer writes Cd and Prtry each as its own element whenever the field is non-null,
    ''' and nothing here clears one when the other is set, so which of the two appears depends on
    ''' the caller leaving the other at Nothing.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="FinancialIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
    Public Class FinancialIdentificationSchemeName1Choice
        
        ''' <summary>
        ''' IsNullable false means a Nothing value is left out of the output rather than written as
        ''' a nil element; Form Qualified places the element in the pain.009.001.01 namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Prtry As String
        
        ''' <summary>
        ''' XmlIgnore keeps this public property out of serialization; without it XmlSerializer
        ''' would also write the property, and Cd would appear twice.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As String
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Empty because both members are strings, so there are no child objects to create or
        ''' descend into.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Same fields, properties and rules as FinancialIdentificationSchemeName1Choice; only the XML
    ''' type name differs.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="PersonIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
    Public Class PersonIdentificationSchemeName1Choice
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As String
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
End Namespace
