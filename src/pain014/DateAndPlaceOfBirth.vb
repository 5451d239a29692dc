' Holds a birth date together with the province, city and country of birth, for XML serialization.
' The date is written only when __BirthDtSpecified is True, and both date setters raise that flag,
' so the date stays out of the output until one of them is used. BirthDtUtc is a second view of
' the same field that converts between local time and UTC on each access.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("DateAndPlaceOfBirth", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class DateAndPlaceOfBirth
    ''' <summary>
    ''' DataType date makes the serializer write only the calendar day, so any time of day held in
    ''' this field is dropped from the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("BirthDt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __BirthDt As Date

    ''' <summary>
    ''' The serializer pairs this flag with __BirthDt by the Specified name suffix. It writes
    ''' BirthDt only while the flag is True, and it sets the flag when it reads a BirthDt element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __BirthDtSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("PrvcOfBirth", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PrvcOfBirth As String

    <System.Xml.Serialization.XmlElementAttribute("CityOfBirth", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CityOfBirth As String

    <System.Xml.Serialization.XmlElementAttribute("CtryOfBirth", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtryOfBirth As String

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property BirthDt() As Date
        Set(ByVal Value As Date)
            __BirthDt = Value
            __BirthDtSpecified = True
        End Set
        Get
            Return __BirthDt
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property BirthDtUtc() As Date
        Set(ByVal Value As Date)
            ' The value is converted to local time before it is stored. In a zone five hours
            ' behind UTC, 00:00 UTC is stored as 19:00 on the previous day, and since only the day
            ' is written, that earlier day is what appears. A value already of kind Local is
            ' stored unchanged.
            __BirthDt = Value.ToLocalTime()
            __BirthDtSpecified = True
        End Set
        Get
            Return __BirthDt.ToUniversalTime()
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property PrvcOfBirth() As String
        Set(ByVal Value As String)
            __PrvcOfBirth = Value
        End Set
        Get
            Return __PrvcOfBirth
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CityOfBirth() As String
        Set(ByVal Value As String)
            __CityOfBirth = Value
        End Set
        Get
            Return __CityOfBirth
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CtryOfBirth() As String
        Set(ByVal Value As String)
            __CtryOfBirth = Value
        End Set
        Get
            Return __CtryOfBirth
        End Get
    End Property

    Public Sub New()
        ' The field starts at the current time, but the flag stays False, so this value is not
        ' written unless a setter runs.
        Me.__BirthDt = DateTime.Now
    End Sub
    Public Sub MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace
