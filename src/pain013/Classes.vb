' Maps elements of the pain.013.001.01 XML namespace onto .NET objects for
' System.Xml.Serialization: each class holds one public double-underscore field per element, and
' XmlSerializer reads and writes only those fields because every wrapping property is marked
' XmlIgnore. Properties for nested complex types create an empty child object on first read, so
' merely reading such a property puts that child into the serialized output. Optional value-type
' elements are paired with a Boolean Specified field that the property setters turn on and that
' the serializer checks before writing. The address-type enumeration is taken from the pain014
' namespace through an import alias rather than declared here. Each class has a
' MakeSchemaCompliant method, and only CreditorReferenceType2 gives it a body, which forwards to
' its nested choice.
Imports System.Xml.Serialization
Imports System.ComponentModel


Imports AddressType2Code = SoldeLia.pain014.AddressType2Code
Namespace pain013


''' <summary>
''' Describes a party by name, postal address, identification, country of residence and contact
''' details. Because every element uses IsNullable false, a field left as Nothing is simply not
''' written; no xsi:nil marker is produced.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PartyIdentification43", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class PartyIdentification43
    
    ''' <summary>
    ''' Nm is a plain string: Nothing leaves the element out, while an empty string still writes an
    ''' empty Nm element, so assign Nothing when the name must disappear from the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Nm",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nm As String
    
    ''' <summary>
    ''' The Type argument names the class the serializer uses for this element, and it matches the
    ''' declared field type.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("PstlAdr", Type:=GetType(PostalAddress62),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PstlAdr As PostalAddress62
    
    <System.Xml.Serialization.XmlElementAttribute("Id", Type:=GetType(Party11Choice),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As Party11Choice
    
    <System.Xml.Serialization.XmlElementAttribute("CtryOfRes",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtryOfRes As String
    
    <System.Xml.Serialization.XmlElementAttribute("CtctDtls", Type:=GetType(ContactDetails2),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtctDtls As ContactDetails2
    
    ''' <summary>
    ''' XmlIgnore on each property keeps every element from being serialized twice; the XML is
    ''' produced only from the double-underscore field the property wraps.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Nm() As String
        Get
            Return Me.__Nm
        End Get
        Set
            Me.__Nm = value
        End Set
    End Property
    

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PstlAdr() As PostalAddress62
        Get
            ' Reading PstlAdr on a party without an address stores a new PostalAddress62 whose
            ' members are all unset, and from then on the serializer writes an empty PstlAdr
            ' element. Test the __PstlAdr field directly when you only need to know whether an
            ' address exists.
            If (Me.__PstlAdr Is Nothing) Then
                Me.__PstlAdr = New PostalAddress62()
            End If
            Return Me.__PstlAdr
        End Get
        Set
            Me.__PstlAdr = value
        End Set
    End Property
    

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Id() As Party11Choice
        Get
            ' Same lazy creation as PstlAdr: the first read stores a new Party11Choice, so an Id
            ' element is written afterwards even if nothing is ever assigned inside it.
            If (Me.__Id Is Nothing) Then
                Me.__Id = New Party11Choice()
            End If
            Return Me.__Id
        End Get
        Set
            Me.__Id = value
        End Set
    End Property
    

    ''' <summary>
    ''' CtryOfRes follows the same rule as Nm: Nothing omits the element, an empty string writes it
    ''' empty.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CtryOfRes() As String
        Get
            Return Me.__CtryOfRes
        End Get
        Set
            Me.__CtryOfRes = value
        End Set
    End Property
    

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CtctDtls() As ContactDetails2
        Get
            ' First read creates a ContactDetails2 and therefore adds a CtctDtls element to the
            ' output.
            If (Me.__CtctDtls Is Nothing) Then
                Me.__CtctDtls = New ContactDetails2()
            End If
            Return Me.__CtctDtls
        End Get
        Set
            Me.__CtctDtls = value
        End Set
    End Property
    
    ''' <summary>
    ''' Has no body, so calling it leaves the party and any lazily created children unchanged.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


    End Sub
End Class



''' <summary>
''' Holds a from/to date pair. Both dates are value types that can never be Nothing, so whether each
''' appears in the XML depends only on its Specified flag.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="DatePeriodDetails", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class DatePeriodDetails
    
    ''' <summary>
    ''' DataType "date" makes the serializer write only the calendar-date part as xs:date; any time
    ''' of day held in __FrDt is dropped on output and reads back as midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("FrDt",  _
     IsNullable:=false, DataType:="date", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __FrDt As Date
    
    ''' <summary>
    ''' Named after __FrDt plus "Specified", so XmlSerializer treats it as the presence flag for
    ''' FrDt: when false, FrDt is not written, and when reading, it is set true only if the element
    ''' was present. XmlIgnore keeps the flag itself out of the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __FrDtSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("ToDt",  _
     IsNullable:=false, DataType:="date", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ToDt As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ToDtSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property FrDt() As Date
        Get
            Return Me.__FrDt
        End Get
        Set
            Me.__FrDt = value
            ' Setting the flag here is what makes an assigned date appear in the output; assigning
            ' __FrDt directly leaves the flag as it was, so the date can stay hidden.
            Me.__FrDtSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' Stores the assigned value converted to local time and reports the stored value converted to
    ''' UTC. With a local offset of +2 hours, assigning 22:30 UTC stores 00:30 local time on the
    ''' next day, and because only the date part is serialized, the written FrDt is one day later
    ''' than the UTC calendar date.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property FrDtUtc() As Date
        Get
            ' The conversion is applied on every read and does not change the stored field;
            ' ToUniversalTime treats a value whose Kind is Unspecified as local time.
            Return __FrDt.ToUniversalTime
        End Get
        Set(ByVal Value As Date)
            ' A value whose Kind is already Local passes through ToLocalTime unchanged, while an
            ' Unspecified one is treated as UTC and shifted.
            __FrDt = Value.ToLocalTime
            __FrDtSpecified = true
        End Set
    End Property


    ''' <summary>
    ''' Neither setter compares ToDt with FrDt, so a period whose end comes before its start is
    ''' accepted and serialized as given.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ToDt() As Date
        Get
            Return Me.__ToDt
        End Get
        Set
            Me.__ToDt = value
            ' As with FrDt, only this setter and ToDtUtc turn on presence for ToDt.
            Me.__ToDtSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' Same conversion as FrDtUtc in the other direction: with a +2 hour offset, a stored local
    ''' 01:00 reads back as 23:00 UTC on the previous day.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ToDtUtc() As Date
        Get
            Return __ToDt.ToUniversalTime
        End Get
        Set(ByVal Value As Date)
            __ToDt = Value.ToLocalTime
            __ToDtSpecified = true
        End Set
    End Property


    ''' <summary>
    ''' Both dates start at the current local time, but the Specified flags stay false, so a new
    ''' instance serializes with neither FrDt nor ToDt until a setter runs. Reading FrDt or ToDt
    ''' before any assignment returns the construction time, not an empty date.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.__FrDt = Date.Now
        Me.__ToDt = Date.Now
    End Sub
    
    ''' <summary>
    ''' Has no body; it neither sets the Specified flags nor checks the period.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


    End Sub
End Class



''' <summary>
''' Structured address fields plus free-form address lines. Only AdrTp is a value type and needs a
''' Specified flag; every other member is a reference whose Nothing value leaves its element out.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PostalAddress62", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class PostalAddress62
    
    ''' <summary>
    ''' AddressType2Code resolves through the import alias to the enumeration in the pain014
    ''' namespace, so this address uses that shared type and any change to its members affects both.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrTp",  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AdrTp As AddressType2Code
    
    ''' <summary>
    ''' Without this flag the enumeration field, which can never be Nothing, would always be
    ''' written, even on an address where no type was ever chosen.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AdrTpSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("Dept",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Dept As String
    
    <System.Xml.Serialization.XmlElementAttribute("SubDept",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SubDept As String
    
    <System.Xml.Serialization.XmlElementAttribute("StrtNm",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __StrtNm As String
    
    <System.Xml.Serialization.XmlElementAttribute("BldgNb",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __BldgNb As String
    
    <System.Xml.Serialization.XmlElementAttribute("PstCd",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PstCd As String
    
    <System.Xml.Serialization.XmlElementAttribute("TwnNm",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __TwnNm As String
    
    <System.Xml.Serialization.XmlElementAttribute("CtrySubDvsn",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtrySubDvsn As String
    
    <System.Xml.Serialization.XmlElementAttribute("Ctry",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Ctry As String
    
    ''' <summary>
    ''' XmlElement rather than XmlArray on a collection means each string becomes its own AdrLine
    ''' element directly inside the address, with no wrapping element, and Type GetType(String)
    ''' marks each item as a string.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdrLine", Type:=GetType(String),  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AdrLineCollection As AdrLineCollection
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AdrTp() As AddressType2Code
        Get
            Return Me.__AdrTp
        End Get
        Set
            Me.__AdrTp = value
            ' Any assignment, including the enumeration's first member, which is also the field's
            ' default value, marks the address type as present.
            Me.__AdrTpSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Dept() As String
        Get
            Return Me.__Dept
        End Get
        Set
            Me.__Dept = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SubDept() As String
        Get
            Return Me.__SubDept
        End Get
        Set
            Me.__SubDept = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property StrtNm() As String
        Get
            Return Me.__StrtNm
        End Get
        Set
            Me.__StrtNm = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property BldgNb() As String
        Get
            Return Me.__BldgNb
        End Get
        Set
            Me.__BldgNb = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PstCd() As String
        Get
            Return Me.__PstCd
        End Get
        Set
            Me.__PstCd = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TwnNm() As String
        Get
            Return Me.__TwnNm
        End Get
        Set
            Me.__TwnNm = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CtrySubDvsn() As String
        Get
            Return Me.__CtrySubDvsn
        End Get
        Set
            Me.__CtrySubDvsn = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Ctry() As String
        Get
            Return Me.__Ctry
        End Get
        Set
            Me.__Ctry = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AdrLineCollection() As AdrLineCollection
        Get
            ' Unlike the nested-object getters, creating an empty collection here does not change
            ' the output, because an empty collection writes no AdrLine elements. Callers can
            ' therefore Add to AdrLineCollection without checking for Nothing first.
            If (Me.__AdrLineCollection Is Nothing) Then
                Me.__AdrLineCollection = New AdrLineCollection()
            End If
            Return Me.__AdrLineCollection
        End Get
        Set
            Me.__AdrLineCollection = value
        End Set
    End Property
    
    ''' <summary>
    ''' Has no body, so the number of address lines and the string lengths are not checked here.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


    End Sub
End Class



''' <summary>
''' Identifies a person through birth details and any number of other identifications.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PersonIdentification52", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class PersonIdentification52
    
    ''' <summary>
    ''' Each element of this type is written through DateAndPlaceOfBirth's own serialization
    ''' attributes, nested under DtAndPlcOfBirth.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DtAndPlcOfBirth",  _
     IsNullable:=false, Type:=GetType(DateAndPlaceOfBirth),  _
     Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>   _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __DtAndPlcOfBirth As DateAndPlaceOfBirth
    
    ''' <summary>
    ''' Repeated Othr elements, one per item in the collection, placed directly inside the person
    ''' identification with no wrapper element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Othr", Type:=GetType(GenericPersonIdentification1),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __OthrCollection As GenericPersonIdentification1Collection
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DtAndPlcOfBirth() As DateAndPlaceOfBirth
        Get
            ' First read stores a new DateAndPlaceOfBirth, after which a DtAndPlcOfBirth element
            ' is written even if none of its members was set.
            If (Me.__DtAndPlcOfBirth Is Nothing) Then
                Me.__DtAndPlcOfBirth = New DateAndPlaceOfBirth()
            End If
            Return Me.__DtAndPlcOfBirth
        End Get
        Set
            Me.__DtAndPlcOfBirth = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property OthrCollection() As GenericPersonIdentification1Collection
        Get
            ' As with address lines, the empty collection created here writes nothing, so reading
            ' OthrCollection has no effect on the XML.
            If (Me.__OthrCollection Is Nothing) Then
                Me.__OthrCollection = New GenericPersonIdentification1Collection()
            End If
            Return Me.__OthrCollection
        End Get
        Set
            Me.__OthrCollection = value
        End Set
    End Property
    
    ''' <summary>
    ''' Has no body; the person identification is serialized exactly as its fields stand.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


    End Sub
End Class



''' <summary>
''' Holds a code and a proprietary value side by side. The class does not check which one is set, so
''' every non-null string is written and both can appear together.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ClearingSystemIdentification2Choice2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class ClearingSystemIdentification2Choice2
    
    ''' <summary>
    ''' Cd and Prtry are plain strings; Nothing omits an element, an empty string writes it empty.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Cd",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As String
    
    <System.Xml.Serialization.XmlElementAttribute("Prtry",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Cd() As String
        Get
            Return Me.__Cd
        End Get
        Set
            Me.__Cd = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Prtry() As String
        Get
            Return Me.__Prtry
        End Get
        Set
            Me.__Prtry = value
        End Set
    End Property
    
    ''' <summary>
    ''' Has no body, so it does not reduce the pair to a single choice.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


    End Sub
End Class



''' <summary>
''' Groups the amounts of a remittance, each an ActiveOrHistoricCurrencyAndAmount, together with a
''' repeatable list of adjustments.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="RemittanceAmount1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class RemittanceAmount1
    
    ''' <summary>
    ''' Every amount element here uses the same ActiveOrHistoricCurrencyAndAmount type, so any
    ''' change to that type affects all five amount elements at once.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DuePyblAmt",  _
     IsNullable:=false, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>   _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __DuePyblAmt As ActiveOrHistoricCurrencyAndAmount
    
    <System.Xml.Serialization.XmlElementAttribute("DscntApldAmt", Type:=GetType(ActiveOrHistoricCurrencyAndAmount),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __DscntApldAmt As ActiveOrHistoricCurrencyAndAmount
    
    <System.Xml.Serialization.XmlElementAttribute("CdtNoteAmt", Type:=GetType(ActiveOrHistoricCurrencyAndAmount),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdtNoteAmt As ActiveOrHistoricCurrencyAndAmount
    
    <System.Xml.Serialization.XmlElementAttribute("TaxAmt", Type:=GetType(ActiveOrHistoricCurrencyAndAmount),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __TaxAmt As ActiveOrHistoricCurrencyAndAmount
    
    ''' <summary>
    ''' Repeated AdjstmntAmtAndRsn elements, one per DocumentAdjustment1 in the collection, written
    ''' directly inside the remittance amount with no wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AdjstmntAmtAndRsn", Type:=GetType(DocumentAdjustment1),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AdjstmntAmtAndRsnCollection As DocumentAdjustment1Collection
    
    <System.Xml.Serialization.XmlElementAttribute("RmtdAmt", Type:=GetType(ActiveOrHistoricCurrencyAndAmount),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __RmtdAmt As ActiveOrHistoricCurrencyAndAmount
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DuePyblAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            ' Reading any amount property before assigning it stores a new
            ' ActiveOrHistoricCurrencyAndAmount, which is then serialized as an element. For
            ' example, checking DuePyblAmt on a fresh instance leaves a DuePyblAmt element in the
            ' output even if nothing is set on it afterwards.
            If (Me.__DuePyblAmt Is Nothing) Then
                Me.__DuePyblAmt = New ActiveOrHistoricCurrencyAndAmount()
            End If
            Return Me.__DuePyblAmt
        End Get
        Set
            Me.__DuePyblAmt = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DscntApldAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            If (Me.__DscntApldAmt Is Nothing) Then
                Me.__DscntApldAmt = New ActiveOrHistoricCurrencyAndAmount()
            End If
            Return Me.__DscntApldAmt
        End Get
        Set
            Me.__DscntApldAmt = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CdtNoteAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            If (Me.__CdtNoteAmt Is Nothing) Then
                Me.__CdtNoteAmt = New ActiveOrHistoricCurrencyAndAmount()
            End If
            Return Me.__CdtNoteAmt
        End Get
        Set
            Me.__CdtNoteAmt = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TaxAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            If (Me.__TaxAmt Is Nothing) Then
                Me.__TaxAmt = New ActiveOrHistoricCurrencyAndAmount()
            End If
            Return Me.__TaxAmt
        End Get
        Set
            Me.__TaxAmt = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AdjstmntAmtAndRsnCollection() As DocumentAdjustment1Collection
        Get
            ' The empty collection created here writes no adjustment elements, so reading this
            ' property has no effect on the output.
            If (Me.__AdjstmntAmtAndRsnCollection Is Nothing) Then
                Me.__AdjstmntAmtAndRsnCollection = New DocumentAdjustment1Collection()
            End If
            Return Me.__AdjstmntAmtAndRsnCollection
        End Get
        Set
            Me.__AdjstmntAmtAndRsnCollection = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RmtdAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            If (Me.__RmtdAmt Is Nothing) Then
                Me.__RmtdAmt = New ActiveOrHistoricCurrencyAndAmount()
            End If
            Return Me.__RmtdAmt
        End Get
        Set
            Me.__RmtdAmt = value
        End Set
    End Property
    
    ''' <summary>
    ''' Has no body; lazily created amount objects stay in place and are still written.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


    End Sub
End Class



''' <summary>
''' Same code-or-proprietary pair as the clearing-system choice; both strings are written whenever
''' both are non-null.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="LocalInstrument2Choice2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class LocalInstrument2Choice2
    
    <System.Xml.Serialization.XmlElementAttribute("Cd",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As String
    
    <System.Xml.Serialization.XmlElementAttribute("Prtry",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Cd() As String
        Get
            Return Me.__Cd
        End Get
        Set
            Me.__Cd = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Prtry() As String
        Get
            Return Me.__Prtry
        End Get
        Set
            Me.__Prtry = value
        End Set
    End Property
    
    ''' <summary>
    ''' Has no body, so it does not choose between Cd and Prtry.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


    End Sub
End Class



''' <summary>
''' Carries two payment identifiers as plain strings, stored and serialized exactly as assigned,
''' with no length or format check.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PaymentIdentification1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class PaymentIdentification1
    
    ''' <summary>
    ''' Nothing omits InstrId from the XML; EndToEndId follows the same rule.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("InstrId",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __InstrId As String
    
    <System.Xml.Serialization.XmlElementAttribute("EndToEndId",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __EndToEndId As String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property InstrId() As String
        Get
            Return Me.__InstrId
        End Get
        Set
            Me.__InstrId = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property EndToEndId() As String
        Get
            Return Me.__EndToEndId
        End Get
        Set
            Me.__EndToEndId = value
        End Set
    End Property
    
    ''' <summary>
    ''' Has no body; the identifiers are not checked or filled in here.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


    End Sub
End Class



''' <summary>
''' A creditor reference type made of a nested code-or-proprietary choice and an issuer string.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="CreditorReferenceType2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class CreditorReferenceType2
    
    ''' <summary>
    ''' CdOrPrtry is written through CreditorReferenceType1Choice's own serialization attributes,
    ''' nested under this element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CdOrPrtry", Type:=GetType(CreditorReferenceType1Choice),  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdOrPrtry As CreditorReferenceType1Choice
    
    <System.Xml.Serialization.XmlElementAttribute("Issr",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Issr As String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CdOrPrtry() As CreditorReferenceType1Choice
        Get
            ' First read stores a new CreditorReferenceType1Choice, so a CdOrPrtry element is
            ' written from then on.
            If (Me.__CdOrPrtry Is Nothing) Then
                Me.__CdOrPrtry = New CreditorReferenceType1Choice()
            End If
            Return Me.__CdOrPrtry
        End Get
        Set
            Me.__CdOrPrtry = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Issr() As String
        Get
            Return Me.__Issr
        End Get
        Set
            Me.__Issr = value
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike the other classes here, this one forwards the call to its nested choice.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


        ' Going through the CdOrPrtry property rather than the field means a missing choice is
        ' created first, so after this call __CdOrPrtry is never Nothing and its element is always
        ' written.
        Me.CdOrPrtry.MakeSchemaCompliant()

    End Sub
End Class



''' <summary>
''' A coded instruction for the creditor agent together with free instruction text.
''' </summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="InstructionForCreditorAgent1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class InstructionForCreditorAgent1
    
    ''' <summary>
    ''' The Instruction3Code value is written as the enumeration member's XML text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Cd",  _
     IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As Instruction3Code
    
    ''' <summary>
    ''' Presence flag for Cd, following the same naming rule as the date flags, so an unassigned
    ''' code is left out instead of writing the enumeration's default value.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("InstrInf",  _
     IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")>  _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public __InstrInf As String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Cd() As Instruction3Code
        Get
            Return Me.__Cd
        End Get
        Set
            Me.__Cd = value
            ' Only this setter turns the flag on; assigning __Cd directly leaves the code hidden
            ' unless the flag is also set.
            Me.__CdSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property InstrInf() As String
        Get
            Return Me.__InstrInf
        End Get
        Set
            ' Nothing omits InstrInf; an empty string writes it empty.
            Me.__InstrInf = value
        End Set
    End Property
    
    ''' <summary>
    ''' Has no body; Cd and InstrInf are serialized exactly as they stand.
    ''' </summary>
    Public Sub MakeSchemaCompliant()


    End Sub
End Class

End Namespace
