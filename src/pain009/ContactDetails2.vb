Option Strict Off
Option Explicit On

Imports System


Imports NamePrefix1Code = SoldeLia.pain014.NamePrefix1Code
Namespace pain009
    
    ''' <summary>
    ''' ISO 20022 contact details. String members are omitted from the XML when Nothing, and written
    ''' as empty elements when set to an empty string.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ContactDetails2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class ContactDetails2
        
        ''' <summary>
        ''' The field's type comes from the pain014 namespace through the alias in the Imports, but
        ''' this attribute serializes the element in the pain.009 namespace. The property NmPrfx is
        ''' what callers normally use.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="NmPrfx", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __NmPrfx As NamePrefix1Code
        
        ''' <summary>
        ''' XmlSerializer pairs this flag with __NmPrfx by name. The NmPrfx element is written only
        ''' while the flag is True, and the flag is set to True when that element is read. XmlIgnore
        ''' keeps the flag itself out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __NmPrfxSpecified As Boolean
        
        ''' <summary>
        ''' Nm and the other string fields below carry IsNullable false, so a Nothing value produces
        ''' no element at all rather than an element marked nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Nm As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="PhneNb", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __PhneNb As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MobNb", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MobNb As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="FaxNb", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __FaxNb As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="EmailAdr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __EmailAdr As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Othr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Othr As String
        
        ''' <summary>
        ''' XmlIgnore on each property keeps XmlSerializer from writing a second element for the
        ''' same value, because the attributed public fields above are what get read and written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property NmPrfx() As NamePrefix1Code
            Get
                ' Returns the field whether or not __NmPrfxSpecified is True, so a value read here
                ' says nothing about whether the element will be written; check the flag for that.
                Return Me.__NmPrfx
            End Get
            Set
                ' Assigning through the property always turns the flag on, and the property offers
                ' no way back. Clear __NmPrfxSpecified directly to drop the element again.
                Me.__NmPrfx = Value
                Me.__NmPrfxSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Nm() As String
            Get
                ' Plain pass-through with no trimming, length or format check, so whatever string
                ' is stored reaches the XML unchanged.
                Return Me.__Nm
            End Get
            Set
                ' Assigning Nothing here removes the PhneNb element from the next serialization;
                ' no other member tracks whether a value was ever set.
                Me.__Nm = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PhneNb() As String
            Get
                Return Me.__PhneNb
            End Get
            Set
                Me.__PhneNb = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MobNb() As String
            Get
                Return Me.__MobNb
            End Get
            Set
                Me.__MobNb = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FaxNb() As String
            Get
                Return Me.__FaxNb
            End Get
            Set
                Me.__FaxNb = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property EmailAdr() As String
            Get
                Return Me.__EmailAdr
            End Get
            Set
                Me.__EmailAdr = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Othr() As String
            Get
                Return Me.__Othr
            End Get
            Set
                Me.__Othr = Value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to create instances while
        ''' reading, and this one leaves every field at its default: strings Nothing and
        ''' __NmPrfxSpecified False.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The body is empty, so calling it creates or changes nothing; all members go out exactly
        ''' as the caller left them.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Cash account. Id and Tp are created on first read through their properties. Ccy and Nm are
    ''' omitted while Nothing.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="CashAccount16", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class CashAccount16
        
        ''' <summary>
        ''' With IsNullable false, a Nothing __Id is left out of the output entirely, and after
        ''' reading the field stays Nothing when the XML has no Id element. Only a read through the
        ''' Id property fills it in.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(AccountIdentification4Choice), ElementName:="Id", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Id As AccountIdentification4Choice
        
        ''' <summary>
        ''' Tp follows the same omission rule as Id: while __Tp is Nothing no Tp element is written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CashAccountType2), ElementName:="Tp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Tp As CashAccountType2
        
        ''' <summary>
        ''' Ccy is stored as any string, and no currency-code check happens in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Ccy", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Ccy As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Nm As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Id() As AccountIdentification4Choice
            Get
                ' Reading the property changes the object. For example, a new CashAccount16 has no
                ' Id element, but a single read of .Id leaves __Id non-Nothing, and from then on
                ' an Id element is written.
                If (Me.__Id Is Nothing) Then
                    Me.__Id = New AccountIdentification4Choice
                End If
                Return Me.__Id
            End Get
            Set
                ' Setting Nothing clears the field, but the next read through Id creates a fresh
                ' empty instance again, so the element can come back just by being looked at.
                Me.__Id = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Tp() As CashAccountType2
            Get
                ' Same lazy creation as Id. MakeSchemaCompliant never reads Tp, so a Tp element
                ' appears only after the caller's own code has read or set this property.
                If (Me.__Tp Is Nothing) Then
                    Me.__Tp = New CashAccountType2
                End If
                Return Me.__Tp
            End Get
            Set
                ' Assigning Nothing removes Tp from the output until the next read of the property
                ' recreates it.
                Me.__Tp = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Ccy() As String
            Get
                ' Unlike Id and Tp, the string properties never create a value on read, so Ccy and
                ' Nm stay Nothing, and their elements stay absent, until set.
                Return Me.__Ccy
            End Get
            Set
                Me.__Ccy = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Nm() As String
            Get
                Return Me.__Nm
            End Get
            Set
                Me.__Nm = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Both object fields start as Nothing; nothing is allocated until the Id or Tp property is
        ''' read or set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Going through the Id property creates an empty Id when none was set, so after this call
        ''' Id is always present in the output. Tp is not touched and stays omitted if it was never
        ''' read.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            ' Calling through Me.__Id instead would throw a NullReferenceException when no Id had
            ' been set. The property's lazy creation is what makes this call work on a fresh
            ' object.
            Me.Id.MakeSchemaCompliant
        End Sub
    End Class
    
    ''' <summary>
    ''' Cd and Prtry are independent fields in this class. Whichever are non-Nothing get written, so
    ''' the caller sets only the one that applies.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="LocalInstrument2Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class LocalInstrument2Choice
        
        ''' <summary>
        ''' Cd is kept as any string, with no check against a code list here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prtry As String
        
        ''' <summary>
        ''' Setting Cd does not clear Prtry. To switch from a proprietary value to a code, also set
        ''' Prtry to Nothing, or both elements will be written.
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
        
        ''' <summary>
        ''' Setting Prtry likewise leaves Cd untouched, so clear Cd when the proprietary form
        ''' replaces a code.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = Value
            End Set
        End Property
        
        ''' <summary>
        ''' As in the other classes, the parameterless constructor lets XmlSerializer create the
        ''' object, and it leaves both choice fields Nothing, so a fresh instance writes neither Cd
        ''' nor Prtry.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The body is empty: it neither picks between Cd and Prtry nor fills one in, so the object
        ''' is written with whatever the caller set.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
End Namespace
