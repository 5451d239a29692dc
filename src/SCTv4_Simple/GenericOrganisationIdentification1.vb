' Holds one organisation identifier with its optional scheme name and issuer. XmlSerializer writes
' these from the public Obj_ fields as qualified Id, SchmeNm and Issr elements of the
' pain.001.001.03 namespace. The XmlIgnore properties wrap those fields: the two string properties
' pass values straight through, while SchmeNm creates its choice object on first read.
Namespace SCTv4_Simple
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericOrganisationIdentification1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
Public Class GenericOrganisationIdentification1
    ''' <summary>
    ''' Id and Issr are omitted when Nothing and written as given otherwise, with no length or
    ''' format check in this class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Id As String
    ''' <summary>
    ''' Any non-null object here produces a SchmeNm element, even one in which no value has been
    ''' set.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="SchmeNm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", Type:=GetType(OrganisationIdentificationSchemeName1Choice)), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_SchmeNm As SoldeLia.SCTv4_Simple.OrganisationIdentificationSchemeName1Choice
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
  Public Property SchmeNm() As SoldeLia.SCTv4_Simple.OrganisationIdentificationSchemeName1Choice
        Get
            ' Because of this lazy creation, any read through SchmeNm on a fresh instance leaves
            ' behind an empty scheme object that is then serialized. To check presence without
            ' creating one, test Obj_SchmeNm for Nothing.
            If Obj_SchmeNm Is Nothing Then
                Obj_SchmeNm = New OrganisationIdentificationSchemeName1Choice
            End If
            Return Obj_SchmeNm
        End Get
        Set(ByVal Value As OrganisationIdentificationSchemeName1Choice)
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
