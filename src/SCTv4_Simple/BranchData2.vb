' Holds a branch's identifier, name and postal address as XML-serializable data in the
' pain.001.001.03 namespace. XmlSerializer reads and writes only the public Obj_ fields, each
' mapped to a qualified element (Id, Nm, PstlAdr). The same-named properties carry XmlIgnore and
' serve as the code-facing wrappers over those fields. Because IsNullable is False, a field left
' as Nothing is omitted from the output rather than written as nil.
Namespace SCTv4_Simple
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="BranchData2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
Public Class BranchData2
    ''' <summary>
    ''' Setting Id or Obj_Id to Nothing drops the Id element, while an empty string still produces
    ''' an empty Id element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Id As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Nm As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PstlAdr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", Type:=GetType(PostalAddress6)), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_PstlAdr As PostalAddress6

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
    Public Property Nm() As String
        Get
            Return Obj_Nm
        End Get
        Set(ByVal Value As String)
            Obj_Nm = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PstlAdr() As PostalAddress6
        Get
            ' Reading PstlAdr on a branch with no address creates an empty PostalAddress6 and
            ' keeps it, so from then on the serializer writes a PstlAdr element. To test whether
            ' an address is present without this side effect, check Obj_PstlAdr for Nothing.
            If Obj_PstlAdr Is Nothing Then
                Obj_PstlAdr = New PostalAddress6
            End If
            Return Obj_PstlAdr
        End Get
        Set(ByVal Value As PostalAddress6)
            Obj_PstlAdr = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
