' Holds a birth date with province, city and country for XML serialization. The date field is
' paired with a Specified flag that XmlSerializer checks to decide whether BirthDt is written.
' Both date setters raise that flag, while the default date set by the constructor leaves it down.
' BirthDtUtc is a second view of the same stored value, converting between local and universal
' time.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace acmt_022_001_02
    
    <XmlType(TypeName := "DateAndPlaceOfBirth", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class DateAndPlaceOfBirth
        
        ''' <summary>
        ''' DataType date writes only the calendar date, so the time part of the stored value is
        ''' dropped on output.
        ''' </summary>
        <XmlElement(ElementName:="BirthDt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __BirthDt As DateTime
        
        ''' <summary>
        ''' Its name matches the field it guards, so XmlSerializer omits BirthDt while this is
        ''' False; it starts False even though the constructor fills in the date.
        ''' </summary>
        <XmlIgnore(), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __BirthDtSpecified As Boolean
        
        <XmlElement(ElementName:="PrvcOfBirth", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __PrvcOfBirth As String
        
        <XmlElement(ElementName:="CityOfBirth", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __CityOfBirth As String
        
        <XmlElement(ElementName:="CtryOfBirth", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __CtryOfBirth As String
        
        <XmlIgnore()>  _
        Public Property BirthDt As DateTime
            Get
                Return __BirthDt
            End Get
            Set
                __BirthDt = Value
                __BirthDtSpecified = true
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property BirthDtUtc As DateTime
            Get
                ' Returns a converted copy and leaves the stored local value unchanged. For
                ' example, in a zone at UTC+2 a stored 01:00 local time reads back as 23:00 of the
                ' previous day.
                Return __BirthDt.ToUniversalTime
            End Get
            Set
                ' Stores local time, so at UTC+2 an input of 23:00 UTC becomes 01:00 the next day,
                ' and that later date is the one serialized.
                __BirthDt = Value.ToLocalTime
                __BirthDtSpecified = true
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property PrvcOfBirth As String
            Get
                Return __PrvcOfBirth
            End Get
            Set
                __PrvcOfBirth = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property CityOfBirth As String
            Get
                Return __CityOfBirth
            End Get
            Set
                __CityOfBirth = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property CtryOfBirth As String
            Get
                Return __CtryOfBirth
            End Get
            Set
                __CtryOfBirth = Value
            End Set
        End Property
        
        Public Sub New()
            ' Gives the date a current value without marking it specified, so an untouched
            ' instance still serializes with no BirthDt element.
            __BirthDt=DateTime.Now
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace
