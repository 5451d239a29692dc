' Holds a birth date with province, city and country for XML serialization. The date is a value
' type, so whether it is written is controlled by a separate flag instead of by Nothing: both date
' setters raise the flag, and the constructor seeds the date with the current time without raising
' it. The string members are written only when they are not Nothing, and BirthDtUtc exposes the
' same stored value converted to and from UTC.
Imports System.Xml
Imports System.Xml.Serialization

Namespace acmt_02z_001_01

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
       System.SerializableAttribute(), _
       System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", TypeName:="DateAndPlaceOfBirth")> _
    Public Class DateAndPlaceOfBirth

        ''' <summary>
        ''' DataType date makes the serializer write only the calendar date, dropping any time of
        ''' day held in the field.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="BirthDt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="date")> _
      Public __BirthDt As Date

        ''' <summary>
        ''' XmlSerializer pairs this with __BirthDt through the Specified naming rule: while it is
        ''' False the BirthDt element is omitted, and when reading XML the serializer sets it to
        ''' True if the element was present.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public __BirthDtSpecified As Boolean

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="PrvcOfBirth", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __PrvcOfBirth As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="CityOfBirth", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __CityOfBirth As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="CtryOfBirth", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __CtryOfBirth As String

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BirthDt() As Date
            Get
                Return Me.__BirthDt
            End Get
            Set(ByVal Value As Date)
                Me.__BirthDt = Value
                Me.__BirthDtSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' The field is treated as local time: the getter converts it to UTC and the setter
        ''' converts the given value back to local. Only the date part is serialized, so the shift
        ''' can change the day; in a zone two hours ahead of UTC, a stored midnight reads here as
        ''' 22:00 on the previous day.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BirthDtUtc() As Date
            Get
                Return Me.__BirthDt.ToUniversalTime
            End Get
            Set(ByVal Value As Date)
                Me.__BirthDt = Value.ToLocalTime
                Me.__BirthDtSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PrvcOfBirth() As String
            Get
                Return Me.__PrvcOfBirth
            End Get
            Set(ByVal Value As String)
                Me.__PrvcOfBirth = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CityOfBirth() As String
            Get
                Return Me.__CityOfBirth
            End Get
            Set(ByVal Value As String)
                Me.__CityOfBirth = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CtryOfBirth() As String
            Get
                Return Me.__CtryOfBirth
            End Get
            Set(ByVal Value As String)
                Me.__CtryOfBirth = Value
            End Set
        End Property

        ''' <summary>
        ''' Starts the date at the current moment but leaves __BirthDtSpecified False, so a new
        ''' object writes no BirthDt until a date is set or the flag is raised.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.__BirthDt = System.DateTime.Now
        End Sub


        ''' <summary>
        ''' Does nothing; the date flag and the strings are left exactly as the caller set them.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub


    End Class

End Namespace
