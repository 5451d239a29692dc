' Carries a birth date with an optional province, city and country of birth for XML serialization
' in the pain.001.001.03 namespace. XmlSerializer works from the public Obj_ fields, and the
' properties are XmlIgnore wrappers. Date is a value type and can't be Nothing, so output of
' BirthDt is gated by Obj_BirthDtSpecified, which both date setters raise. The string fields are
' simply omitted whenever they are Nothing.
Namespace SCTv4_Simple
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="DateAndPlaceOfBirth", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
Public Class DateAndPlaceOfBirth
    ''' <summary>
    ''' DataType date makes the serializer write only the calendar day, so any time of day is
    ''' dropped on output, including what the UTC conversions below add.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="BirthDt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_BirthDt As Date
    ''' <summary>
    ''' XmlSerializer pairs this flag with Obj_BirthDt by its Specified name suffix. BirthDt is
    ''' written only while the flag is True, and the flag is set True on reading when the element is
    ''' present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_BirthDtSpecified As Boolean
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PrvcOfBirth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_PrvcOfBirth As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="CityOfBirth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_CityOfBirth As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="CtryOfBirth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_CtryOfBirth As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property BirthDt() As Date
        Get
            Return Obj_BirthDt
        End Get
        Set(ByVal Value As Date)
            Obj_BirthDt = Value
            Obj_BirthDtSpecified = True
        End Set
    End Property
    ''' <summary>
    ''' Converts between the stored value and UTC on each access. In a UTC+2 zone, a stored local
    ''' midnight reads back as 22:00 UTC on the previous day, and because only the day is
    ''' serialized, the two views can name different days.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property BirthDtUtc() As Date
        Get
            Return Obj_BirthDt.ToUniversalTime
        End Get
        Set(ByVal BirthDt As Date)
            Obj_BirthDt = BirthDt.ToLocalTime
            Obj_BirthDtSpecified = True
        End Set
    End Property


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property PrvcOfBirth() As String
        Get
            Return Obj_PrvcOfBirth
        End Get
        Set(ByVal Value As String)
            Obj_PrvcOfBirth = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property CityOfBirth() As String
        Get
            Return Obj_CityOfBirth
        End Get
        Set(ByVal Value As String)
            Obj_CityOfBirth = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property CtryOfBirth() As String
        Get
            Return Obj_CtryOfBirth
        End Get
        Set(ByVal Value As String)
            Obj_CtryOfBirth = Value
        End Set
    End Property

    ''' <summary>
    ''' Now gives the date a non-default value, but the Specified flag stays False. No BirthDt is
    ''' written until a setter runs or the flag is set directly.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Obj_BirthDt = Now
    End Sub

End Class
End Namespace
