' Holds one person identifier with an optional scheme name and issuer. XmlSerializer maps the
' public Obj_ fields to qualified Id, SchmeNm and Issr elements in the pain.001.001.03 namespace,
' and the XmlIgnore properties give code access to them. The Id and Issr properties store values
' as given, while SchmeNm builds its PersonIdentificationSchemeName1Choice on first read.
Namespace SCTv4_Simple
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericPersonIdentification1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
Public Class GenericPersonIdentification1
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Id As String
    ''' <summary>
    ''' Written whenever it is not Nothing, so an empty scheme object left here by the getter below
    ''' still yields a SchmeNm element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="SchmeNm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", Type:=GetType(PersonIdentificationSchemeName1Choice)), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_SchmeNm As SoldeLia.SCTv4_Simple.PersonIdentificationSchemeName1Choice
    ''' <summary>
    ''' Issr is omitted when Nothing, and IsNullable False keeps the serializer from writing it as a
    ''' nil element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public Obj_Issr As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Id() As String
        Get
            Return Obj_Id
        End Get
        Set(ByVal Value As String)
            Obj_Id = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property SchmeNm() As SoldeLia.SCTv4_Simple.PersonIdentificationSchemeName1Choice
        Get
            ' To check whether a scheme name was supplied, read Obj_SchmeNm instead, because going
            ' through SchmeNm would create and store an empty one.
            If Obj_SchmeNm Is Nothing Then
                Obj_SchmeNm = New PersonIdentificationSchemeName1Choice
            End If
            Return Obj_SchmeNm
        End Get
        Set(ByVal Value As PersonIdentificationSchemeName1Choice)
            Obj_SchmeNm = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property Issr() As String
        Get
            Return Obj_Issr
        End Get
        Set(ByVal Value As String)
            Obj_Issr = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
