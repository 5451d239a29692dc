' Defines an object tree that XmlSerializer maps to and from an XML document whose root element is
' Missive, with every element and type in one shared namespace. Missive holds a version attribute
' and one sepamail_missive_001, which carries four simple values plus an MsvHdr (Snd, SndDtTm,
' Rcv), an MsvBdy and an MsvAcq. MsvBdy nests sepamail_message_001, whose MsgHdr and MsgBdy lead
' down to PaymentActivationReport, PaymentActivationRequest and PaymentActivationEnroll. In each
' class the serializer reads and writes the public double-underscore fields, while same-named
' properties marked XmlIgnore give callers access. Object-typed getters create an empty child when
' the field is Nothing, so just reading such a property makes that element appear in later output.
' CustRefCollection is a CustRef-typed wrapper over ArrayList.
Option Strict Off
Option Explicit On

Imports System

Namespace smr

    ''' <summary>
    ''' Typed list of CustRef built on ArrayList. The overloads below take or return CustRef, but
    ''' inherited untyped members such as Add(Object) can still be called. Any entry added through
    ''' them that is not a CustRef makes the Item getter throw InvalidCastException.
    ''' </summary>
    <System.Serializable()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class CustRefCollection
        Inherits System.Collections.ArrayList
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Appends obj at the end and hands back the same reference, so a caller can add an item
        ''' and keep configuring it in one expression. Nothing is accepted, because ArrayList allows
        ''' null entries.
        ''' </summary>
        Public Function Add(ByVal obj As CustRef) As CustRef
            MyBase.Add(obj)
            Return obj
        End Function
        
        ''' <summary>
        ''' Creates a fresh CustRef with its parameterless constructor and appends it through the
        ''' typed overload above. The new entry always sits at index Count - 1: on an empty list it
        ''' lands at index 0 and Count becomes 1.
        ''' </summary>
        Public Function Add() As CustRef
            Return Me.Add(New CustRef)
        End Function
        
        ''' <summary>
        ''' index may range from 0 to Count inclusive, and later entries shift up by one. Outside
        ''' that range ArrayList throws ArgumentOutOfRangeException, for example for index 3 on a
        ''' two-item list.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal obj As CustRef)
            MyBase.Insert(index, obj)
        End Sub
        
        ''' <summary>
        ''' Removes only the first entry that Equals obj and does nothing when obj is absent.
        ''' Duplicates after the first stay in the list.
        ''' </summary>
        Public Sub Remove(ByVal obj As CustRef)
            MyBase.Remove(obj)
        End Sub
        
        ''' <summary>
        ''' Typed default property that shadows the ArrayList indexer. The getter casts the stored
        ''' object with CType. Both accessors throw ArgumentOutOfRangeException for an index below 0
        ''' or at or beyond Count.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As CustRef
            Get
                Return CType(MyBase.Item(index),CustRef)
            End Get
            Set
                MyBase.Item(index) = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Root of the document: XmlRootAttribute names the top element Missive and places it in the
    ''' shared namespace, so a reader must use that exact namespace to deserialize it.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="Missive", Namespace:="http://xsd.sepamail.eu/1606/", IsNullable:=false)>  _
    Public Class Missive
        
        ''' <summary>
        ''' Serialized as an unqualified version attribute on the Missive element. The version
        ''' property below only forwards to this field, so both share one storage slot.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="version", DataType:="string")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __version As String
        
        ''' <summary>
        ''' Written as the single sepamail_missive_001 child, and left out entirely while the field
        ''' is Nothing. IsNullable false means no empty nil element is emitted in its place.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(sepamail_missive_001), ElementName:="sepamail_missive_001", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __sepamail_missive_001 As sepamail_missive_001
        
        ''' <summary>
        ''' XmlIgnore keeps the property out of the XML, so the value is written once, through the
        ''' field above, rather than twice.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property version() As String
            Get
                Return Me.__version
            End Get
            Set
                Me.__version = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Lazy getter: when the field is Nothing, the first read stores a new sepamail_missive_001
        ''' and returns it. A chain such as m.sepamail_missive_001.MsvHdr.Snd therefore never meets
        ''' Nothing, but it does add the element to the next serialization. Assigning Nothing clears
        ''' the field, and the next read creates a fresh empty one.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property sepamail_missive_001() As sepamail_missive_001
            Get
                If (Me.__sepamail_missive_001 Is Nothing) Then
                    Me.__sepamail_missive_001 = New sepamail_missive_001
                End If
                Return Me.__sepamail_missive_001
            End Get
            Set
                Me.__sepamail_missive_001 = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Presets version to the literal "1606", so a new Missive carries that attribute unless a
        ''' caller overwrites it. XmlSerializer also runs this constructor before applying the
        ''' input, so a document without a version attribute reads back as "1606".
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.__version = "1606"
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Content of the root element: four simple values written as MsvId, MsvTyp, MsvOrd and MsvPri,
    ''' followed by the MsvHdr, MsvBdy and MsvAcq subtrees, all qualified in the shared namespace.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="sepamail_missive_001", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class sepamail_missive_001
        
        ''' <summary>
        ''' String fields are written only when they are not Nothing. An empty string still produces
        ''' an empty element. No length or format check is made anywhere in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MsvId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsvId As String
        
        ''' <summary>
        ''' MsvTyp and MsvPri are passed through their properties with no lazy creation, unlike the
        ''' header, body and acknowledgement fields. Their value is whatever was last assigned or
        ''' read from XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(MissiveType), ElementName:="MsvTyp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsvTyp As MissiveType
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MsvOrd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsvOrd As String
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PriorityCode), ElementName:="MsvPri", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsvPri As PriorityCode
        
        ''' <summary>
        ''' MsvHdr, MsvBdy and MsvAcq are each written whenever their field is not Nothing. Because
        ''' each getter below fills an empty field, reading any of them commits that element to the
        ''' output even if nothing inside it is set.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(MsvHdr), ElementName:="MsvHdr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsvHdr As MsvHdr
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(MsvBdy), ElementName:="MsvBdy", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsvBdy As MsvBdy
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(MissiveAcquittement), ElementName:="MsvAcq", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsvAcq As MissiveAcquittement
        
        ''' <summary>
        ''' Plain pass-through: the getter returns Nothing until a value is set or deserialized, and
        ''' the setter neither trims nor validates.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsvId() As String
            Get
                Return Me.__MsvId
            End Get
            Set
                Me.__MsvId = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsvTyp() As MissiveType
            Get
                Return Me.__MsvTyp
            End Get
            Set
                Me.__MsvTyp = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsvOrd() As String
            Get
                Return Me.__MsvOrd
            End Get
            Set
                Me.__MsvOrd = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsvPri() As PriorityCode
            Get
                Return Me.__MsvPri
            End Get
            Set
                Me.__MsvPri = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Reading MsvHdr on a fresh instance creates an empty MsvHdr whose Snd, SndDtTm and Rcv
        ''' are all Nothing. If nothing more is set, the element is then written with no children.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsvHdr() As MsvHdr
            Get
                If (Me.__MsvHdr Is Nothing) Then
                    Me.__MsvHdr = New MsvHdr
                End If
                Return Me.__MsvHdr
            End Get
            Set
                Me.__MsvHdr = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsvBdy() As MsvBdy
            Get
                If (Me.__MsvBdy Is Nothing) Then
                    Me.__MsvBdy = New MsvBdy
                End If
                Return Me.__MsvBdy
            End Get
            Set
                Me.__MsvBdy = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Lazy, like MsvHdr and MsvBdy. To find out whether an acknowledgement arrived, test the
        ''' __MsvAcq field for Nothing. Calling this getter creates one, so a check made through it
        ''' always finds a value and also changes the output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsvAcq() As MissiveAcquittement
            Get
                If (Me.__MsvAcq Is Nothing) Then
                    Me.__MsvAcq = New MissiveAcquittement
                End If
                Return Me.__MsvAcq
            End Get
            Set
                Me.__MsvAcq = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Every field starts as Nothing, so a new instance serializes as an empty
        ''' sepamail_missive_001 element until values are set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Groups Snd, SndDtTm and Rcv. Snd and Rcv are objects that their getters create on demand,
    ''' while SndDtTm is kept as free text.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="MsvHdr", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class MsvHdr
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(Snd), ElementName:="Snd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Snd As Snd
        
        ''' <summary>
        ''' Held as a plain string with no date parsing, so the caller must produce the text format.
        ''' The serializer writes it verbatim.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="SndDtTm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SndDtTm As String
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(Rcv), ElementName:="Rcv", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Rcv As Rcv
        
        ''' <summary>
        ''' Example: New MsvHdr().Snd.BIC = value creates the Snd and sets its BIC. The next
        ''' serialization then writes a Snd element holding only BIC, because IBAN is still Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Snd() As Snd
            Get
                If (Me.__Snd Is Nothing) Then
                    Me.__Snd = New Snd
                End If
                Return Me.__Snd
            End Get
            Set
                Me.__Snd = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SndDtTm() As String
            Get
                Return Me.__SndDtTm
            End Get
            Set
                Me.__SndDtTm = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Behaves like Snd: the first read allocates an empty Rcv, which is then written out.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Rcv() As Rcv
            Get
                If (Me.__Rcv Is Nothing) Then
                    Me.__Rcv = New Rcv
                End If
                Return Me.__Rcv
            End Get
            Set
                Me.__Rcv = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Two optional strings written as BIC and IBAN. A Nothing value drops that element, and no
    ''' checksum or length rule is applied here.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Snd", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class Snd
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="BIC", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __BIC As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="IBAN", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __IBAN As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BIC() As String
            Get
                Return Me.__BIC
            End Get
            Set
                Me.__BIC = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IBAN() As String
            Get
                Return Me.__IBAN
            End Get
            Set
                Me.__IBAN = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Same two fields as Snd but declared as a separate XML type named Rcv. An instance of one
    ''' cannot be assigned where the other is expected.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Rcv", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class Rcv
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="BIC", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __BIC As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="IBAN", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __IBAN As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BIC() As String
            Get
                Return Me.__BIC
            End Get
            Set
                Me.__BIC = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IBAN() As String
            Get
                Return Me.__IBAN
            End Get
            Set
                Me.__IBAN = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="MsvBdy", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class MsvBdy
        
        ''' <summary>
        ''' Unqualified version attribute on MsvBdy, separate from Missive.version. The constructor
        ''' does not preset it, so it stays out of the output until set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="version", DataType:="string")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __version As String
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(sepamail_message_001), ElementName:="sepamail_message_001", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __sepamail_message_001 As sepamail_message_001
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property version() As String
            Get
                Return Me.__version
            End Get
            Set
                Me.__version = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Same create-on-read pattern: reading it on a new MsvBdy allocates an empty
        ''' sepamail_message_001, which is then serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property sepamail_message_001() As sepamail_message_001
            Get
                If (Me.__sepamail_message_001 Is Nothing) Then
                    Me.__sepamail_message_001 = New sepamail_message_001
                End If
                Return Me.__sepamail_message_001
            End Get
            Set
                Me.__sepamail_message_001 = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs one MsgHdr with one MsgBdy. Both are created on first read, so x.MsgHdr.MsgId = id
    ''' works on a fresh instance without any explicit allocation.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="sepamail_message_001", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class sepamail_message_001
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(MsgHdr), ElementName:="MsgHdr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsgHdr As MsgHdr
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(MsgBdy), ElementName:="MsgBdy", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsgBdy As MsgBdy
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsgHdr() As MsgHdr
            Get
                If (Me.__MsgHdr Is Nothing) Then
                    Me.__MsgHdr = New MsgHdr
                End If
                Return Me.__MsgHdr
            End Get
            Set
                Me.__MsgHdr = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsgBdy() As MsgBdy
            Get
                If (Me.__MsgBdy Is Nothing) Then
                    Me.__MsgBdy = New MsgBdy
                End If
                Return Me.__MsgBdy
            End Get
            Set
                Me.__MsgBdy = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Three pass-through members written as MsgId, MsgTyp and MsgExpiry. MsgExpiry is stored as
    ''' text, with no parsing and no comparison against the current time.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="MsgHdr", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class MsgHdr
        
        ''' <summary>
        ''' Nothing in this class generates or checks MsgId, so the caller is responsible for
        ''' keeping it unique.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MsgId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsgId As String
        
        ''' <summary>
        ''' MsgTyp has no lazy creation in its property; it holds whatever was assigned or
        ''' deserialized.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(MessageType), ElementName:="MsgTyp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsgTyp As MessageType
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MsgExpiry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MsgExpiry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsgId() As String
            Get
                Return Me.__MsgId
            End Get
            Set
                Me.__MsgId = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsgTyp() As MessageType
            Get
                Return Me.__MsgTyp
            End Get
            Set
                Me.__MsgTyp = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsgExpiry() As String
            Get
                Return Me.__MsgExpiry
            End Get
            Set
                Me.__MsgExpiry = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds three independent optional payloads. Each one is serialized whenever its field is not
    ''' Nothing, and this class does not keep them mutually exclusive, so reading two of the getters
    ''' writes two elements.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="MsgBdy", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class MsgBdy
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PaymentActivationReport), ElementName:="PaymentActivationReport", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __PaymentActivationReport As PaymentActivationReport
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PaymentActivationRequest), ElementName:="PaymentActivationRequest", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __PaymentActivationRequest As PaymentActivationRequest
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PaymentActivationEnroll), ElementName:="PaymentActivationEnroll", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __PaymentActivationEnroll As PaymentActivationEnroll
        
        ''' <summary>
        ''' To learn which payload a deserialized message carries, compare the underscore fields
        ''' with Nothing. Calling a getter first would allocate an empty payload, so the check would
        ''' always succeed.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PaymentActivationReport() As PaymentActivationReport
            Get
                If (Me.__PaymentActivationReport Is Nothing) Then
                    Me.__PaymentActivationReport = New PaymentActivationReport
                End If
                Return Me.__PaymentActivationReport
            End Get
            Set
                Me.__PaymentActivationReport = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PaymentActivationRequest() As PaymentActivationRequest
            Get
                If (Me.__PaymentActivationRequest Is Nothing) Then
                    Me.__PaymentActivationRequest = New PaymentActivationRequest
                End If
                Return Me.__PaymentActivationRequest
            End Get
            Set
                Me.__PaymentActivationRequest = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the same create-on-read rule as the report and request getters above. Assigning
        ''' Nothing removes the element from output until the next read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PaymentActivationEnroll() As PaymentActivationEnroll
            Get
                If (Me.__PaymentActivationEnroll Is Nothing) Then
                    Me.__PaymentActivationEnroll = New PaymentActivationEnroll
                End If
                Return Me.__PaymentActivationEnroll
            End Get
            Set
                Me.__PaymentActivationEnroll = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapper whose only content is one sepamail_message_payment_activation_request_001 element,
    ''' created on first read of the property below.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="PaymentActivationRequest", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class PaymentActivationRequest
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(sepamail_message_payment_activation_request_001), ElementName:="sepamail_message_payment_activation_request_001", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __sepamail_message_payment_activation_request_001 As sepamail_message_payment_activation_request_001
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property sepamail_message_payment_activation_request_001() As sepamail_message_payment_activation_request_001
            Get
                If (Me.__sepamail_message_payment_activation_request_001 Is Nothing) Then
                    Me.__sepamail_message_payment_activation_request_001 = New sepamail_message_payment_activation_request_001
                End If
                Return Me.__sepamail_message_payment_activation_request_001
            End Get
            Set
                Me.__sepamail_message_payment_activation_request_001 = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapper whose only content is one sepamail_message_payment_activation_report_001 element. It
    ''' mirrors PaymentActivationRequest, but each is a distinct XML type.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="PaymentActivationReport", Namespace:="http://xsd.sepamail.eu/1606/")>  _
    Public Class PaymentActivationReport
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(sepamail_message_payment_activation_report_001), ElementName:="sepamail_message_payment_activation_report_001", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://xsd.sepamail.eu/1606/")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __sepamail_message_payment_activation_report_001 As sepamail_message_payment_activation_report_001
        
        ''' <summary>
        ''' Reading the property on a new report allocates the inner element, and assigning Nothing
        ''' drops it from the output. The next read brings back an empty one.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property sepamail_message_payment_activation_report_001() As sepamail_message_payment_activation_report_001
            Get
                If (Me.__sepamail_message_payment_activation_report_001 Is Nothing) Then
                    Me.__sepamail_message_payment_activation_report_001 = New sepamail_message_payment_activation_report_001
                End If
                Return Me.__sepamail_message_payment_activation_report_001
            End Get
            Set
                Me.__sepamail_message_payment_activation_report_001 = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
End Namespace
