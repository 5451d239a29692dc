' Holds a birth date plus an optional province, city and country of birth, as a type that
' XmlSerializer maps to DateAndPlaceOfBirth in the ISO 20022 pain.002.001.02 namespace.
' Serialization reads and writes the public underscore fields, which carry the XML element
' attributes. The properties of the same names are marked XmlIgnore and only wrap those fields.
' The birth date is written only when __BirthDtSpecified is true. The two date setters turn that
' flag on, but a direct write to __BirthDt does not.
Imports System.Xml.Serialization

Namespace pain_002_001_02
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="DateAndPlaceOfBirth", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class DateAndPlaceOfBirth

    ''' <summary>
    ''' Serialized as xs:date, so only the calendar day is written and any time of day is dropped.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="BirthDt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __BirthDt As Date

    ''' <summary>
    ''' XmlSerializer pairs a Boolean member named as another member plus Specified with that
    ''' member. While this flag is false, the birth date is left out of the output. On reading, it
    ''' is set to true when the element is present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __BirthDtSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PrvcOfBirth", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __PrvcOfBirth As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="CityOfBirth", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __CityOfBirth As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="CtryOfBirth", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __CtryOfBirth As String

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property BirthDt() As Date
        Get
            Return Me.__BirthDt
        End Get
        Set(ByVal value As Date)
            Me.__BirthDt = Value
            Me.__BirthDtSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' Converts in both directions so callers can work in UTC while the field keeps local time. In
    ''' a zone at UTC+2, setting 23:00 UTC stores 01:00 local on the following day, so the
    ''' serialized date is that later day.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property BirthDtUtc() As Date
        Get
            Return Me.__BirthDt.ToUniversalTime()
        End Get
        Set(ByVal value As Date)
            Me.__BirthDt = Value.ToLocalTime()
            Me.__BirthDtSpecified = true
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PrvcOfBirth() As String
        Get
            Return Me.__PrvcOfBirth
        End Get
        Set(ByVal value As String)
            Me.__PrvcOfBirth = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CityOfBirth() As String
        Get
            Return Me.__CityOfBirth
        End Get
        Set(ByVal value As String)
            Me.__CityOfBirth = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CtryOfBirth() As String
        Get
            Return Me.__CtryOfBirth
        End Get
        Set(ByVal value As String)
            Me.__CtryOfBirth = Value
        End Set
    End Property

    ''' <summary>
    ''' The date starts as the current local time rather than the Date default, but
    ''' __BirthDtSpecified stays false. The seeded value is therefore not written until a date
    ''' setter runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.__BirthDt = System.DateTime.Now
    End Sub

    Public Sub MakeSchemaCompliant()

    End Sub
End Class
End Namespace
