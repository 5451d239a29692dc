' Holds an organisation identification and a private-person identification, serialized as OrgId
' and PrvtId from their public Obj_ fields in the pain.001.001.03 namespace. Each element is
' written whenever its field is not Nothing, independently of the other, so the caller decides
' which of the two appears.
Namespace SCTv4_Simple
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Party6Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
Public Class Party6Choice
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", Type:=GetType(OrganisationIdentification4)), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_OrgId As SoldeLia.SCTv4_Simple.OrganisationIdentification4
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PrvtId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", Type:=GetType(PersonIdentification5)), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_PrvtId As SoldeLia.SCTv4_Simple.PersonIdentification5

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property OrgId() As SoldeLia.SCTv4_Simple.OrganisationIdentification4
        Get
            ' Reading OrgId creates and keeps an empty OrganisationIdentification4, which makes
            ' OrgId appear in the output. Reading both properties therefore writes both elements.
            If Obj_OrgId Is Nothing Then
                Obj_OrgId = New OrganisationIdentification4
            End If
            Return Obj_OrgId
        End Get
        Set(ByVal Value As OrganisationIdentification4)
            Obj_OrgId = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PrvtId() As SoldeLia.SCTv4_Simple.PersonIdentification5
        Get
            ' The same lazy rule applies here: after this getter runs, Obj_PrvtId is never Nothing
            ' unless the setter clears it.
            If Obj_PrvtId Is Nothing Then
                Obj_PrvtId = New PersonIdentification5
            End If
            Return Obj_PrvtId
        End Get
        Set(ByVal Value As PersonIdentification5)
            Obj_PrvtId = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
