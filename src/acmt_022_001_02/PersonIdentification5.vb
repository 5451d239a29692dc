' Identifies a person by date and place of birth and by a list of other identifications. Both are
' held in public fields that XmlSerializer maps, and both are exposed through properties that
' create their value the first time it is read.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace acmt_022_001_02
    
    <XmlType(TypeName := "PersonIdentification5", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class PersonIdentification5
        
        <XmlElement(Type := GetType(DateAndPlaceOfBirth), ElementName:="DtAndPlcOfBirth", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __DtAndPlcOfBirth As DateAndPlaceOfBirth
        
        ''' <summary>
        ''' XmlElement on a collection writes each item as its own Othr element directly inside the
        ''' parent, with no wrapper element; an empty collection writes nothing.
        ''' </summary>
        <XmlElement(Type := GetType(GenericPersonIdentification1), ElementName:="Othr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __OthrCollection As GenericPersonIdentification1Collection
        
        <XmlIgnore()>  _
        Public Property DtAndPlcOfBirth As DateAndPlaceOfBirth
            Get
                ' Creating the DateAndPlaceOfBirth here runs its constructor, but the date stays
                ' unspecified, so only an empty DtAndPlcOfBirth element results.
                If __DtAndPlcOfBirth Is Nothing Then __DtAndPlcOfBirth=new DateAndPlaceOfBirth
                Return __DtAndPlcOfBirth
            End Get
            Set
                __DtAndPlcOfBirth = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property OthrCollection As GenericPersonIdentification1Collection
            Get
                ' Lets callers add items without checking for Nothing first.
                If __OthrCollection Is Nothing Then __OthrCollection=new GenericPersonIdentification1Collection
                Return __OthrCollection
            End Get
            Set
                __OthrCollection = Value
            End Set
        End Property
        
        Public Sub New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace
